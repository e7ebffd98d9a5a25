' Compares a competition's teams and players from a downloaded feed file (type code "F40") with
' the Jugadores table in MySQL, then rewrites the squads. The first paint loads the feed and fills
' dgvEqu with the competition's teams, marking in column 4 which ones take part.
' btnComprobarPlantillas matches each marked team's feed players to house players and splits them
' into dgvJug (found) and dgvJugNoExiste (not found). btnActualizar writes those grids back: it
' releases each marked team's players, reassigns the matched ones and adds the new ones, then
' rebuilds EquiposPlantillas and JugadoresTemporadas by marking rows and deleting those left
' marked. The grids are the only state passed between these steps, so the check must run before
' the update, and every step reads cells by the fixed column positions set by the header methods.
Imports ADODB

Public Class frmActPlantillas
    ''' <summary>
    ''' Set on the first Paint so the loading in frmActPlantillas_Paint runs once. Load resets it to
    ''' False, and every later repaint returns at once.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub frmActPlantillas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Centres the form on its owner, then moves it to the top edge of the screen while keeping
        ' the horizontal centring.
        CenterToParent()
        Top = 0
        bActivate = False
    End Sub

    Private Sub frmActPlantillas_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint serves as a one-shot hook that runs after the form is shown. The flag is set
        ' before any work, so an exception or early exit below is not retried on the next repaint.
        If Not bActivate Then
            bActivate = True
        Else
            Exit Sub
        End If

        Dim rsF40_mysql As Recordset

        Dim sArchivoElvitra As String
        Dim sUltimaListaEquipos As String

        Dim rsCM_mysql As Recordset

        Dim sFases As String
        Dim sJornadas As String
        Dim sListaEquipos As String


        ' The wait cursor and title are set, and Refresh draws them before the blocking download.
        ' The returned file path goes to both Mdl_F40 calls. Later methods read
        ' DsBaseDatos.Tables("Jugadores") and expect rows with columns such as idEquipoElvitra,
        ' idJugElvitra and Dorsal.
        Me.Cursor = Cursors.WaitCursor
        Me.Text = "ACTUALIZANDO JUGADORES..."
        Me.Refresh()

        '1. BAJAR -------------------------------------------------------------------------------
        sArchivoElvitra = Mdl_Bajar.BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, "F40")

        '2. CARGAR JUGADORES --------------------------------------------------------------------
        Mdl_F40.ActualizarJugadoresDesdeF40(CodigoDeporte, sArchivoElvitra)
        Mdl_F40.CargarJugadoresDesdeF40EnDS(sArchivoElvitra)

        Me.Text = ""
        Me.Refresh()

        'SACAR LA LISTA DE EQUIPOS QUE PARTICIPAN EN LA COMPETICION ------------------------------------------
        sql = "SELECT * FROM EquiposTemporadas"
        ' Collects the idEquipo values linked to the selected competition lCodCSel into a comma
        ' list for the IN clause below; for example, rows 12 and 40 give "12,40". A separator is
        ' added only once the list already has an entry, so the list never starts with a comma.
        sql = sql & " WHERE idCompe = " & Trim(lCodCSel)

        rsF40_mysql = New Recordset
        rsF40_mysql.Open(sql, bdMySQL)

        sListaEquipos = ""
        Do While Not rsF40_mysql.EOF
            If Trim(sListaEquipos) <> "" Then
                sListaEquipos = sListaEquipos & ","
            End If

            sListaEquipos = sListaEquipos & Trim(rsF40_mysql.Fields("idEquipo").Value)

            rsF40_mysql.MoveNext()
        Loop
        rsF40_mysql.Close()

        rsF40_mysql = Nothing

        ' With no teams the IN clause below would read "IN ()". The form stops here with an empty
        ' team grid and resets the cursor itself, because the reset at the end is skipped.
        If sListaEquipos = "" Then
            MsgBox("NO HAY EQUIPOS EN ESTA COMPETICIÓN. Generala incluyendo los equipos que participan.", MsgBoxStyle.Critical, "Atención")

            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Buscar EQUIPOS de la competicion
        rsCM_mysql = New Recordset()

        ' Loads the full team rows ordered by nbEquipo, so dgvEqu lists teams alphabetically.
        sql = "SELECT * FROM Equipos"
        sql = sql & " WHERE idEquipo IN (" & Trim(sListaEquipos) & ")"
        sql = sql & " ORDER BY nbEquipo"

        rsCM_mysql.Open(sql, bdMySQL)

        ' Rebuilds dgvEqu with the six columns c0 to c5 before any row is added; every column
        ' index used below depends on that layout.
        Sacar_Cabeceras_Equipos()

        Do While Not rsCM_mysql.EOF
            dgvEqu.Rows.Add()

            ' The row just added is always the last one, so Rows.Count - 1 addresses it. Columns 2
            ' and 3 always get the house name and idEquipo. Columns 0 and 1 are filled only when
            ' the team has a positive idEquipoElvitra, and column 0 reuses nbEquipo.
            dgvEqu(2, dgvEqu.Rows.Count - 1).Value = Trim(rsCM_mysql.Fields("nbEquipo").Value)
            dgvEqu(3, dgvEqu.Rows.Count - 1).Value = Trim(rsCM_mysql.Fields("idEquipo").Value)

            If rsCM_mysql.Fields("idEquipoElvitra").Value > 0 Then
                dgvEqu(0, dgvEqu.Rows.Count - 1).Value = Trim(rsCM_mysql.Fields("nbEquipo").Value)
                dgvEqu(1, dgvEqu.Rows.Count - 1).Value = Trim(rsCM_mysql.Fields("idEquipoElvitra").Value)

                ' The mark in column 4 drives every later step: only rows holding "X" are checked
                ' and updated. A linked team is pre-marked only in FORMATO_PLANTILLAS; in other
                ' formats it stays blank until the user clicks it in dgvEqu_CellContentClick.
                Select Case iFormatoProcedencia

                    Case FORMATO_PLANTILLAS 'existe el equipo con el identificador de la competición
                        dgvEqu(4, dgvEqu.Rows.Count - 1).Value = "X"

                End Select
            Else
                ' Teams whose idEquipoElvitra is zero or less get "?" and a crimson row.
                ' dgvEqu_CellContentClick leaves "?" unchanged, so such a team can never be marked
                ' or updated.
                dgvEqu(4, dgvEqu.Rows.Count - 1).Value = "?"

                dgvEqu.Rows(dgvEqu.Rows.Count - 1).DefaultCellStyle.BackColor = Color.Crimson
                dgvEqu.Rows(dgvEqu.Rows.Count - 1).DefaultCellStyle.ForeColor = Color.White

            End If

            ' Column 5 stores the team's comma list of competitions, which btnComprobarPlantillas
            ' copies into column 14 of the player grids. The call also overwrites the shared
            ' array_generar_compe, which is rebuilt again per team during the update.
            dgvEqu(5, dgvEqu.Rows.Count - 1).Value = Buscar_Competiciones_Equipos(rsCM_mysql.Fields("idEquipo").Value)

            '4. Siguiente ------------------------------------------------------------------------------------
            rsCM_mysql.MoveNext()
        Loop
        rsCM_mysql.Close()
        rsCM_mysql = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns the comma list of competitions a team belongs to and fills array_generar_compe with
    ''' the same ids from slot 1 on, leaving slot 0 at 0. All slots are cleared first, so the first
    ''' zero marks the end of the list. For rows 5 and 9 the result is "5,9", with slot 1 = 5, slot
    ''' 2 = 9 and slot 3 = 0, and Actualizar_Jugadores_Plantilla_JugadoresTemporadas stops at slot
    ''' 3.
    ''' </summary>
    Function Buscar_Competiciones_Equipos(ByVal iEqu As Integer) As String

        Dim rsCom_mysql As Recordset
        Dim sComps As String
        Dim i As Int16

        For i = 0 To 99
            array_generar_compe(i) = 0
        Next  'siguiente registro del array

        ' For iTipoEquipo 2 no query runs: the selected competition lCodCSel is the only one, so
        ' both the returned list and slot 1 hold it.
        Select Case iTipoEquipo

            Case 2 'selecciones
                array_generar_compe(1) = lCodCSel

                Buscar_Competiciones_Equipos = Trim(lCodCSel)
                Exit Function

        End Select

        ' The join is LEFT OUTER, but the filter COM.idEstado = 0 is false for a row with no
        ' matching competition. Only team seasons in a competition whose idEstado is 0 are
        ' therefore returned.
        sql = "SELECT TEM.idCompe"
        sql = sql & " FROM EquiposTemporadas TEM"
        sql = sql & " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = TEM.idCompe"
        sql = sql & "  WHERE TEM.idEquipo =" & Trim(iEqu)
        sql = sql & "    AND COM.idEstado = 0"

        rsCom_mysql = New Recordset()
        rsCom_mysql.Open(sql, bdMySQL)

        sComps = ""
        ' i is raised before each store, so the first competition lands in slot 1, which matches
        ' the 1-based loop that reads the array.
        i = 0
        Do While Not rsCom_mysql.EOF
            If Trim(sComps) <> "" Then
                sComps = sComps & ","
            End If
            sComps = sComps & Trim(rsCom_mysql.Fields("idCompe").Value)

            i = i + 1
            array_generar_compe(i) = rsCom_mysql.Fields("idCompe").Value

            rsCom_mysql.MoveNext()
        Loop
        rsCom_mysql.Close()

        Buscar_Competiciones_Equipos = sComps

    End Function

    ''' <summary>
    ''' For each marked team, takes its feed players sorted by Dorsal and looks each one up by
    ''' idJugadorElvitra. Players found go to dgvJug with their house id. Players not found go to
    ''' dgvJugNoExiste with id "0". The update button only works from these grids, so it is enabled
    ''' here.
    ''' </summary>
    Private Sub btnComprobarPlantillas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComprobarPlantillas.Click
        ' iJugTot starts at 0 as an Int16 default and counts every feed player of the marked
        ' teams, found or not, for the closing message.
        Dim iEq As Int16
        Dim rsJug_mysql As Recordset
        Dim cmdJug As ADODB.Command
        Dim iJug As Int16

        Dim sFiltro As String
        Dim sOrden As String
        Dim iJugTot As Int16

        Dim dsJugadores As DataTable
        Dim lstFilas() As DataRow
        Dim estilo As DataGridViewCellStyle = New DataGridViewCellStyle

        estilo.BackColor = Color.LemonChiffon

        Me.Cursor = Cursors.WaitCursor

        ' Both player grids get the same fifteen columns, so the update reads them by the same
        ' indexes. The columns stay editable, so values the user changes here are the ones written
        ' to MySQL.
        Sacar_Cabeceras_Jugadores(dgvJug)
        Sacar_Cabeceras_Jugadores(dgvJugNoExiste)

        ' Feed players come from the in-memory DataTable filled during the first paint, not from
        ' MySQL.
        dsJugadores = DsBaseDatos.Tables("Jugadores")

        For iEq = 0 To dgvEqu.Rows.Count - 1

            If Trim(dgvEqu(4, iEq).Value) = "X" Then 'recorrer los jugadores de Elvitra España

                ' Filters feed players by the team's idEquipoElvitra from column 1 and sorts them
                ' by Dorsal. UBound of an empty result is -1, so a team with no feed players adds
                ' no rows.
                sFiltro = "idEquipoElvitra ='" & Trim(dgvEqu(1, iEq).Value) & "'"
                sOrden = "Dorsal"
                lstFilas = dsJugadores.Select(sFiltro, sOrden)

                For iJug = 0 To UBound(lstFilas)
                    iJugTot = iJugTot + 1

                    'lo buscamos en la base de datos 
                    sql = "SELECT * FROM Jugadores"
                    ' The lookup passes the feed id as a varchar parameter of up to 255
                    ' characters. A returned row means the player already exists in Jugadores.
                    sql = sql & " WHERE idJugadorElvitra = ?"

                    cmdJug = New ADODB.Command()
                    cmdJug.ActiveConnection = bdMySQL
                    cmdJug.CommandText = sql
                    cmdJug.Parameters.Append(cmdJug.CreateParameter("idJugadorElvitra", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Trim(lstFilas(iJug).Item("idJugElvitra"))))
                    rsJug_mysql = cmdJug.Execute()
                    ' Only the first matching row is read. Column 3 receives its idJugador, which
                    ' the update later uses as the key to reopen the player.
                    If Not rsJug_mysql.EOF Then
                        dgvJug.Rows.Add()

                        dgvJug(0, dgvJug.Rows.Count - 1).Value = Trim(dgvEqu(2, iEq).Value)
                        dgvJug(1, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("sName")) & " " & Trim(lstFilas(iJug).Item("Apell"))
                        dgvJug(2, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("idJugElvitra"))
                        dgvJug(3, dgvJug.Rows.Count - 1).Value = Trim(rsJug_mysql.Fields("idJugador").Value)
                        dgvJug(4, dgvJug.Rows.Count - 1).Value = Trim(dgvEqu(1, iEq).Value)
                        dgvJug(5, dgvJug.Rows.Count - 1).Value = Trim(dgvEqu(3, iEq).Value)
                        dgvJug(6, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Dorsal"))
                        ' Column 6 holds the feed dorsal and column 7 the stored dorsal, side by
                        ' side for comparison; the update only ever writes column 6.
                        dgvJug(7, dgvJug.Rows.Count - 1).Value = Trim(rsJug_mysql.Fields("Dorsal").Value)
                        dgvJug(8, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Alt"))
                        dgvJug(9, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Peso"))
                        ' Both arguments are strings, and a numeric format leaves a String
                        ' unchanged, so team 345 with dorsal 7 gives "345_7".
                        ' Existen_Dorsales_Repetidos rewrites this column in padded form before it
                        ' sorts.
                        dgvJug(10, dgvJug.Rows.Count - 1).Value = String.Format("{0:00000000}", dgvEqu(3, iEq).Value) & "_" & String.Format("{0:00000000}", Trim(lstFilas(iJug).Item("Dorsal")))
                        ' A blank feed date becomes "9999"; any other date goes through
                        ' Mdl_Fichas.GetFechaGS. The update copies any non-blank column 11, so
                        ' "9999" is written to FechaNac unchanged.
                        If Trim(lstFilas(iJug).Item("Fecha")) <> "" Then
                            dgvJug(11, dgvJug.Rows.Count - 1).Value = Mdl_Fichas.GetFechaGS(Trim(lstFilas(iJug).Item("Fecha")))
                        Else
                            dgvJug(11, dgvJug.Rows.Count - 1).Value = "9999"
                        End If
                        dgvJug(12, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Demar"))
                        dgvJug(13, dgvJug.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("sAlias"))
                        dgvJug(14, dgvJug.Rows.Count - 1).Value = Trim(dgvEqu(5, iEq).Value)
                    Else
                        dgvJugNoExiste.Rows.Add()

                        dgvJugNoExiste(0, dgvJugNoExiste.Rows.Count - 1).Value = Trim(dgvEqu(2, iEq).Value)
                        dgvJugNoExiste(1, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("sName")) & " " & Trim(lstFilas(iJug).Item("Apell"))
                        dgvJugNoExiste(2, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("idJugElvitra"))
                        ' A player that was not found gets "0" as idJugador and as stored dorsal.
                        ' Column 10 stays empty here until Existen_Dorsales_Repetidos fills it.
                        ' Column 3 is replaced by the new id once the player is added during the
                        ' update.
                        dgvJugNoExiste(3, dgvJugNoExiste.Rows.Count - 1).Value = "0"

                        dgvJugNoExiste(4, dgvJugNoExiste.Rows.Count - 1).Value = Trim(dgvEqu(1, iEq).Value)
                        dgvJugNoExiste(5, dgvJugNoExiste.Rows.Count - 1).Value = Trim(dgvEqu(3, iEq).Value)
                        dgvJugNoExiste(6, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Dorsal"))
                        dgvJugNoExiste(7, dgvJugNoExiste.Rows.Count - 1).Value = "0"
                        dgvJugNoExiste(8, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Alt"))
                        dgvJugNoExiste(9, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Peso"))
                        If Trim(lstFilas(iJug).Item("Fecha")) <> "" Then
                            dgvJugNoExiste(11, dgvJugNoExiste.Rows.Count - 1).Value = Mdl_Fichas.GetFechaGS(Trim(lstFilas(iJug).Item("Fecha")))
                        Else
                            dgvJugNoExiste(11, dgvJugNoExiste.Rows.Count - 1).Value = "9999"
                        End If
                        dgvJugNoExiste(12, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("Demar"))
                        dgvJugNoExiste(13, dgvJugNoExiste.Rows.Count - 1).Value = Trim(lstFilas(iJug).Item("sAlias"))
                        dgvJugNoExiste(14, dgvJugNoExiste.Rows.Count - 1).Value = Trim(dgvEqu(5, iEq).Value)

                    End If
                    ' Each lookup's recordset is closed before the next player, and a new Command
                    ' object is built for each lookup.
                    rsJug_mysql.Close()
                    'siguiente jugador
                Next
            End If
            'siguiente equipo
        Next

        Me.Cursor = Cursors.Default

        ' The update button is enabled only after a check, because it reads dgvJug and
        ' dgvJugNoExiste and only this handler fills them.
        btnActualizar.Enabled = True

        ' For example, 25 feed players across the marked teams with 3 not found gives "EXISTEN 3
        ' de 25 ...".
        If dgvJugNoExiste.Rows.Count <> 0 Then
            MsgBox("EXISTEN " & Trim(dgvJugNoExiste.Rows.Count) & " de " & Trim(iJugTot) & " jugadores en ELVITRA que no existen en MIRARIX", MsgBoxStyle.Exclamation, "")
        Else
            MsgBox("FIN DEL PROCESO", MsgBoxStyle.Information, "")
        End If

    End Sub

    ''' <summary>
    ''' Removes the current columns by the names c0, c1, ... and then adds the six team columns.
    ''' This works because these columns are always added with those names. The For bound is read
    ''' once at loop start, so removing columns inside the loop does not shorten it.
    ''' </summary>
    Sub Sacar_Cabeceras_Equipos()
        If dgvEqu.ColumnCount > 0 Then
            Dim i As Int16
            For i = 0 To dgvEqu.ColumnCount - 1
                dgvEqu.Columns.Remove("c" & Trim(i))
            Next
        End If
        Me.Refresh()

        dgvEqu.Columns.Add("c0", "Equipo ELVITRA")
        dgvEqu.Columns.Add("c1", "id ELVITRA")
        dgvEqu.Columns.Add("c2", "Equipo GS")
        dgvEqu.Columns.Add("c3", "id GS")
        dgvEqu.Columns.Add("c4", "marca")
        dgvEqu.Columns.Add("c5", "lista idCompe")

        ' The grid is read-only, so marks change only through dgvEqu_CellContentClick.
        dgvEqu.RowHeadersVisible = False
        dgvEqu.AllowUserToAddRows = False
        dgvEqu.AllowUserToDeleteRows = False
        dgvEqu.AllowUserToOrderColumns = False
        dgvEqu.ReadOnly = True

        dgvEqu.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvEqu.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvEqu.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgvEqu.Columns(0).Width = 150
        dgvEqu.Columns(1).Width = 50
        dgvEqu.Columns(2).Width = 100
        dgvEqu.Columns(3).Width = 50
    End Sub

    ''' <summary>
    ''' Same rebuild as Sacar_Cabeceras_Equipos, applied to a player grid. Column c10 ("orden")
    ''' holds the team_dorsal key that Existen_Dorsales_Repetidos finds by name, so it must keep
    ''' that name.
    ''' </summary>
    Sub Sacar_Cabeceras_Jugadores(ByVal dataGrid As DataGridView)
        If dataGrid.ColumnCount > 0 Then
            Dim i As Int16
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(i))
            Next
        End If
        Me.Refresh()


        dataGrid.Columns.Add("c0", "Equipo")
        dataGrid.Columns.Add("c1", "Jugador")
        dataGrid.Columns.Add("c2", "idJug OP")
        dataGrid.Columns.Add("c3", "idJug GS")
        dataGrid.Columns.Add("c4", "idEqu OP")
        dataGrid.Columns.Add("c5", "idEqu GS")
        dataGrid.Columns.Add("c6", "Dorsal OP")
        dataGrid.Columns.Add("c7", "Dorsal GS")
        dataGrid.Columns.Add("c8", "Altura")
        dataGrid.Columns.Add("c9", "Peso")
        dataGrid.Columns.Add("c10", "orden")

        dataGrid.Columns.Add("c11", "FechaNac")
        dataGrid.Columns.Add("c12", "Demarcacion")
        dataGrid.Columns.Add("c13", "Alias")
        dataGrid.Columns.Add("c14", "Lista idCompe")

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        ' Freezing column 1 also freezes the column to its left, so team and player name stay in
        ' view while scrolling sideways.
        dataGrid.Columns(1).Frozen = True

        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dataGrid.Columns(0).Width = 100
        dataGrid.Columns(1).Width = 100
        dataGrid.Columns(2).Width = 50
        dataGrid.Columns(3).Width = 50
    End Sub

    Private Sub btnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizar.Click
        Actualizar_Jugadores_Plantilla()
    End Sub

    ''' <summary>
    ''' Writes the checked squads to MySQL in a fixed order. First it releases every marked team's
    ''' players, then reassigns those in dgvJug and adds and assigns those in dgvJugNoExiste. It
    ''' then moves out club players still released and rebuilds EquiposPlantillas (clubs only) and
    ''' JugadoresTemporadas. Releasing first matters: a reassigned player gets idEstadoJug 0 back,
    ''' so only players missing from the feed are still at 9999 when the final sweep runs. Each
    ''' error is mailed, logged and shown, and the loop carries on with no rollback.
    ''' </summary>
    Sub Actualizar_Jugadores_Plantilla()
        ' When chkDorsal is checked no dorsal is written, so the duplicate check is skipped.
        ' Otherwise any repeated team and dorsal pair in either grid stops the update before
        ' anything is written. Each check also sorts its grid by the key, so the update then walks
        ' dgvJug in team and dorsal order.
        If Not chkDorsal.Checked Then
            If Existen_Dorsales_Repetidos(dgvJug, "c10") Then
                MsgBox("EXISTEN DORSALES DUPLICADOS EN PLANTILLA(marcados en rojo)" & Chr(13) & Chr(13) & "NO SE HA ACTUALIZADO NINGÚN DATO", MsgBoxStyle.Critical + vbOKOnly, "")
                Exit Sub
            End If

            If Existen_Dorsales_Repetidos(dgvJugNoExiste, "c10") Then
                MsgBox("EXISTEN DORSALES DUPLICADOS EN JUGADORES NUEVOS (marcados en rojo)" & Chr(13) & Chr(13) & "NO SE HA ACTUALIZADO NINGÚN DATO", MsgBoxStyle.Critical + vbOKOnly, "")

                Exit Sub
            End If
        End If

        Dim rsJug_mysql As Recordset

        Dim err As Exception
        Dim iEq As Int16

        Dim sSql As String
        Dim sPath As String
        Dim sWhere As String

        Dim iJug As Int16
        Dim iJugNo As Int16

        Dim sHo As String
        Dim dsJugadores As DataTable
        Dim lstFilas() As DataRow
        Dim iNum As Integer

        'Montamos la hora
        sHo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        ' sHo is the local time as HHmmss, so 09:05:03 gives "090503". It tags every log line and
        ' the usrModif stamp of this run.
        sHo = sHo & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sHo = sHo & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        Me.Cursor = Cursors.WaitCursor

        ' Log lines start with the competition id padded to five digits; for example, 42 gives
        ' "00042-090503-Inicio".
        WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & "Inicio")

        '1. Recorremos los equipos
        For iEq = 0 To dgvEqu.Rows.Count - 1
            ' Release step for each marked team. Clubs: every player of the team gets idEstadoJug
            ' 9999. Selections: players linked through idEquipoSeleccion lose that link (set to
            ' 0). A failure is reported and the next team is processed.
            If Trim(dgvEqu(4, iEq).Value) = "X" Then
                Select Case iTipoEquipo
                    Case 1 'CLUBES
                        sql = "UPDATE Jugadores"
                        sql = sql & " SET idEstadoJug = 9999" 'liberado
                        sql = sql & " WHERE idEquipo = " & Trim(dgvEqu(3, iEq).Value)

                    Case 2 'SELECCIONES
                        sql = "UPDATE Jugadores"
                        sql = sql & " SET idEquipoSeleccion = 0" 'liberado
                        sql = sql & " WHERE idEquipoSeleccion = " & Trim(dgvEqu(3, iEq).Value)

                End Select

                Try
                    bdMySQL.Execute(sql)
                Catch err
                    sPath = "PASO 3. Error al hacer UPDATE de la tabla Jugadores de MySQL" & "<br> <br>"
                    sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                    MsgBox("PASO 3. Error al hacer UPDATE de la tabla Jugadores de MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                End Try
            End If
        Next

        '2. Recorremos los jugadores
        For iJug = 0 To dgvJug.Rows.Count - 1

            ' Scrolling the current row into view and refreshing shows progress while this loop
            ' blocks the UI thread.
            dgvJug.FirstDisplayedScrollingRowIndex = iJug
            Me.Refresh()

            Try
                sql = "SELECT * FROM Jugadores "
                ' Reopens the player by the idJugador from column 3 with a dynamic, optimistic
                ' cursor, so the field assignments below can be saved with Update.
                sql = sql & " WHERE idJugador = " & Trim(dgvJug(3, iJug).Value)

                rsJug_mysql = New Recordset()
                rsJug_mysql.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If Not rsJug_mysql.EOF Then
                    'MODIFICAR jugadores
                    Try
                        ' Clubs move the player to the team in column 5, and when chkPlantilla is
                        ' checked idEquipoPlantilla follows the new idEquipo. For selections only
                        ' sport codes 1, 101 and 16 set idEquipoSeleccion and DorsalSeleccion; for
                        ' any other CodigoDeporte those fields are left as they are.
                        Select Case iTipoEquipo
                            Case 1 'CLUBES
                                rsJug_mysql.Fields("idEquipo").Value = Trim(dgvJug(5, iJug).Value)

                                If chkPlantilla.Checked Then
                                    rsJug_mysql.Fields("idEquipoPlantilla").Value = rsJug_mysql.Fields("idEquipo").Value
                                End If

                            Case 2 'SELECCIONES
                                Select Case CodigoDeporte
                                    Case 1 'FÚTBOL
                                        rsJug_mysql.Fields("idEquipoSeleccion").Value = Trim(dgvJug(5, iJug).Value)
                                        rsJug_mysql.Fields("DorsalSeleccion").Value = Trim(dgvJug(6, iJug).Value)

                                    Case 101
                                        rsJug_mysql.Fields("idDeporte").Value = CodigoDeporte
                                        rsJug_mysql.Fields("idEquipoSeleccion").Value = Trim(dgvJug(5, iJug).Value)
                                        rsJug_mysql.Fields("DorsalSeleccion").Value = Trim(dgvJug(6, iJug).Value)

                                    Case 16 'hockey
                                        rsJug_mysql.Fields("idDeporte").Value = CodigoDeporte
                                        rsJug_mysql.Fields("idEquipoSeleccion").Value = Trim(dgvJug(5, iJug).Value)
                                        rsJug_mysql.Fields("DorsalSeleccion").Value = Trim(dgvJug(6, iJug).Value)

                                End Select
                        End Select

                        ' usrModif is stamped with sFechaHoy, the run time sHo and Maquina, so all
                        ' rows written in one run share the same stamp.
                        rsJug_mysql.Fields("usrModif").Value = sFechaHoy & "-" & sHo & "-" & "plantilla_ELVITRA--" & Trim(Maquina)

                        ' Height, weight, birth date and position are copied only when non-blank,
                        ' so an empty grid value never clears the stored one.
                        If Trim(dgvJug(8, iJug).Value) <> "" Then
                            rsJug_mysql.Fields("Altura").Value = Trim(dgvJug(8, iJug).Value)
                        End If

                        If Trim(dgvJug(9, iJug).Value) <> "" Then
                            rsJug_mysql.Fields("Peso").Value = Trim(dgvJug(9, iJug).Value)
                        End If

                        ' The dorsal is written only when chkDorsal is unchecked and the value is
                        ' neither blank nor "0", so a player without a number keeps the stored
                        ' dorsal.
                        If chkDorsal.Checked = False Then
                            If Trim(dgvJug(6, iJug).Value) <> "" And Trim(dgvJug(6, iJug).Value) <> "0" Then
                                rsJug_mysql.Fields("Dorsal").Value = Trim(dgvJug(6, iJug).Value)
                            End If
                        End If

                        'Guardar en los jugadores la fechaNacimiento
                        If Trim(dgvJug(11, iJug).Value) <> "" Then
                            rsJug_mysql.Fields("FechaNac").Value = Trim(dgvJug(11, iJug).Value)
                        End If

                        'Añadimos la demarcacion al jugador
                        If Trim(dgvJug(12, iJug).Value) <> "" Then
                            rsJug_mysql.Fields("idDemarcacion").Value = Trim(dgvJug(12, iJug).Value)
                        End If

                        'nombre
                        If chkNombre.Checked = False Then
                            '** GUARDAMOS EL NOMBRE DE LOS JUGADORES QUE PUEDEN PROCEDER DE ELVITRA ESPAÑA O DE ELVITRA (lONDRES)
                            rsJug_mysql.Fields("ncJugador").Value = Trim(dgvJug(1, iJug).Value)

                            ' With chkNombre unchecked the names are overwritten. ncJugador gets
                            ' the full name from column 1, and nbJugador gets the alias, or the
                            ' full name when there is no alias. chkNombre_CheckedChanged asks for
                            ' confirmation before it allows this.
                            If Trim(dgvJug(13, iJug).Value) <> "" Then
                                rsJug_mysql.Fields("nbJugador").Value = Trim(dgvJug(13, iJug).Value)
                            Else
                                rsJug_mysql.Fields("nbJugador").Value = Trim(dgvJug(1, iJug).Value)
                            End If
                        End If

                        ' Setting idEstadoJug back to 0 takes the player out of the released state
                        ' set in the first step, so the final sweep does not move this player to
                        ' idEquipo 9999.
                        rsJug_mysql.Fields("idEstadoJug").Value = 0
                        rsJug_mysql.Fields("idDeporte").Value = CodigoDeporte

                        rsJug_mysql.Update()

                    Catch err
                        sPath = "PASO 7. Error al hacer UPDATE de la tabla Jugadores de MySQL" & "<br> <br>"
                        sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                        sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                        Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                        WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                        MsgBox("PASO 7. Error al hacer UPDATE de la tabla Jugadores de MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                    End Try

                Else
                    sPath = "PASO 7(1). NO existe Jugador en la tabla Jugadores de MySQL. idJugador = " & Trim(dgvJug(3, iJug).Value) & "<br> <br>"
                    sPath = sPath & " ESTE JUGADOR DEBERÍA DE EXISTIR<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                    MsgBox("PASO 7(1). NO existe Jugador en la tabla Jugadores de MySQL. idJugador = " & Trim(dgvJug(3, iJug).Value), MsgBoxStyle.Critical + vbOKOnly, "")
                End If
                ' Reached after either branch, including an update failure caught inside. An
                ' exception from Open skips it and goes straight to the outer handler.
                rsJug_mysql.Close()
                rsJug_mysql = Nothing

            Catch err
                ' A failed SELECT for one player is reported and the loop moves on to the next
                ' row.
                sPath = "PASO 6. Error al hacer SELECT de la tabla Jugadores de MySQL" & "<br> <br>"
                sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                MsgBox("PASO 6. Error al hacer SELECT de la tabla Jugadores de MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
            End Try
        Next

        '3. Recorremos los jugadores que no existen
        If Not chkNuevos.Checked Then
            ' This step runs unless chkNuevos is checked. In the first pass, each new player's
            ' full feed row is found by idJugElvitra and passed to
            ' AnadirJugadorDeElvitraADrasara_MySQL with the house team id; the return value
            ' replaces the "0" in column 3.
            dsJugadores = DsBaseDatos.Tables("Jugadores")

            For iJugNo = 0 To dgvJugNoExiste.Rows.Count - 1
                sWhere = "idJugElvitra = '" & Trim(dgvJugNoExiste(2, iJugNo).Value) & "'"

                'lo buscamos en la base de datos 
                dsJugadores = DsBaseDatos.Tables("Jugadores")
                lstFilas = dsJugadores.Select(sWhere)

                ' When no feed row matches, column 3 stays "0" and the second pass below queries
                ' idJugador = 0.
                If lstFilas.Count > 0 Then
                    'lo grabamos en la base de datos 
                    dgvJugNoExiste(3, iJugNo).Value = AnadirJugadorDeElvitraADrasara_MySQL(lstFilas(0), dgvJugNoExiste(5, iJugNo).Value, "ACTUALIZAR PLANTILLAS")
                End If
            Next

            For iJugNo = 0 To dgvJugNoExiste.Rows.Count - 1
                '2. Recorremos los jugadores nuevos
                Try
                    ' The second pass reopens each new player by the id stored in the first pass
                    ' and assigns the team as in the matched-player step, but selections get no
                    ' per-sport switch here.
                    sql = "SELECT * FROM Jugadores "
                    sql = sql & " WHERE idJugador = " & Trim(dgvJugNoExiste(3, iJugNo).Value)

                    rsJug_mysql = New Recordset()
                    rsJug_mysql.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If Not rsJug_mysql.EOF Then
                        'MODIFICAR jugadores
                        Try
                            Select Case iTipoEquipo
                                Case 1 'CLUBES
                                    rsJug_mysql.Fields("idEquipo").Value = Trim(dgvJugNoExiste(5, iJugNo).Value)

                                    If chkPlantilla.Checked Then
                                        rsJug_mysql.Fields("idEquipoPlantilla").Value = rsJug_mysql.Fields("idEquipo").Value
                                    End If

                                Case 2 'SELECCIONES
                                    rsJug_mysql.Fields("idEquipoSeleccion").Value = Trim(dgvJugNoExiste(5, iJugNo).Value)
                                    rsJug_mysql.Fields("DorsalSeleccion").Value = Trim(dgvJugNoExiste(6, iJugNo).Value)
                            End Select

                            rsJug_mysql.Fields("idDeporte").Value = CodigoDeporte

                            ' A player whose idDemarcacion is 0 gets the default value 3.
                            If rsJug_mysql.Fields("idDemarcacion").Value = 0 Then
                                rsJug_mysql.Fields("idDemarcacion").Value = 3
                            End If

                            rsJug_mysql.Fields("usrModif").Value = sFechaHoy & "-" & sHo & "-" & "plantilla_ELVITRA--" & Trim(Maquina)
                            rsJug_mysql.Update()

                        Catch err
                            sPath = "PASO 11. Error al hacer UPDATE de la tabla Jugadores de MySQL" & "<br> <br>"
                            sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                            sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                            Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                            WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath & vbCr & vbCr & sql & vbCr & vbCr & sql & Trim(dgvJugNoExiste(5, iJugNo).Value))

                            MsgBox("PASO 11. Error al hacer UPDATE de la tabla Jugadores de MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                        End Try

                    Else
                        sPath = "PASO 11(1).NO existe Jugador en la tabla Jugadores de MySQL. idJugadorElvitra = " & Trim(dgvJugNoExiste(2, iJugNo).Value) & "<br> <br>"
                        sPath = sPath & " ESTE JUGADOR DEBERÍA DE EXISTIR<br>"
                        sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                        Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                        WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                        MsgBox("PASO 11(1). NO existe Jugador en la tabla Jugadores de MySQL. idJugadorElvitra = " & Trim(dgvJugNoExiste(2, iJugNo).Value), MsgBoxStyle.Critical + vbOKOnly, "")


                    End If
                    rsJug_mysql.Close()
                    rsJug_mysql = Nothing

                Catch err
                    sPath = "PASO 10. Error al hacer SELECT de la tabla Jugadores de MySQL" & "<br> <br>"
                    sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                    MsgBox("PASO 10. Error al hacer SELECT de la tabla Jugadores de MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                End Try
            Next
        End If

        ' Final sweep for clubs: players still at idEstadoJug 9999 were not in the feed for this
        ' team, so they move to idEquipo 9999 and their state returns to 0. Selections need
        ' nothing here, because the release step already cleared idEquipoSeleccion and the
        ' reassignment restored it for players who are present.
        For iEq = 0 To dgvEqu.Rows.Count - 1
            If Trim(dgvEqu(4, iEq).Value) = "X" Then
                '1. Eliminar Jugadores del equipo original liberados de esta plantilla
                Try
                    Select Case iTipoEquipo
                        Case 1 'CLUBES
                            sql = "UPDATE Jugadores"
                            sql = sql & " SET idEstadoJug = 0"
                            sql = sql & ", idEquipo = 9999" 'liberado
                            sql = sql & " WHERE idEquipo = " & Trim(dgvEqu(3, iEq).Value) 'idEquipo
                            sql = sql & "   AND idEstadoJug = 9999"

                            bdMySQL.Execute(sql)

                        Case 2 'SELECCIONES
                    End Select
                Catch err
                    sPath = "PASO 3. Error al hacer UPDATE de la tabla Jugadores de MySQL" & "<br> <br>"
                    sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)

                    MsgBox("PASO 3. Error al hacer UPDATE de la tabla Jugadores de MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                End Try
            End If
        Next

        ' EquiposPlantillas is kept only for clubs. JugadoresTemporadas is rebuilt for both kinds.
        ' Both read the team assignments just written, so they must run after the player updates.
        If iTipoEquipo = 1 Then 'CLUBES
            Actualizar_Jugadores_Plantilla_EquiposPlantillas()
        End If
        Actualizar_Jugadores_Plantilla_JugadoresTemporadas()

        WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & "Fin")

        Me.Cursor = Cursors.Default
        MsgBox("FIN DEL PROCESO. JUGADORES ACTUALIZADOS", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' For each marked team and each competition in array_generar_compe, brings JugadoresTemporadas
    ''' in line with the team's current players. It sets the team's rows to idEstado 99, writes one
    ''' row per current player with idEstado 0, then deletes rows still at 99. For example, with
    ''' rows for players A, B and C and current players B, C and D, B and C are updated, D is added
    ''' and A is deleted.
    ''' </summary>
    Public Sub Actualizar_Jugadores_Plantilla_JugadoresTemporadas()
        Dim rsJugEqu_mysql As Recordset
        Dim rsJugTem_mysql As Recordset

        Dim sSql As String
        Dim sPath As String
        Dim err As Exception

        Dim iEq As Int16
        Dim iComp As Int16
        Dim sHo As String

        'Montamos la hora
        sHo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        sHo = sHo & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sHo = sHo & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '1. Recorremos los equipos
        For iEq = 0 To dgvEqu.Rows.Count - 1
            If Trim(dgvEqu(4, iEq).Value) = "X" Then

                '1. Generamos el array con las competiciones en las que esta el equipo
                Buscar_Competiciones_Equipos(dgvEqu(3, iEq).Value)

                ' Buscar_Competiciones_Equipos has just refilled array_generar_compe for this
                ' team. Slots are read from 1 and the first 0 ends the list, so at most 99
                ' competitions are handled.
                For iComp = 1 To 99
                    If array_generar_compe(iComp) = 0 Then
                        Exit For
                    End If

                    'Ponemos a 99 los jugadores de ese equipo en esa competicion
                    sql = "UPDATE JugadoresTemporadas"
                    ' First step of the sweep: every existing row of this team in this competition
                    ' is set to 99 before the current players are written back.
                    sql = sql & " SET idEstado = 99" 'liberado
                    sql = sql & " WHERE idCompe = " & Trim(array_generar_compe(iComp))
                    sql = sql & "   AND idEquipo = " & Trim(dgvEqu(3, iEq).Value)

                    Try
                        bdMySQL.Execute(sql)
                    Catch err
                        sPath = "PASO 12. Error al hacer el execute (update) en MySQL" & "<br> <br>"
                        sPath = sPath & sql & "<br> <br>"
                        sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                        sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                        Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                        WriteLog_Plantillas(String.Format("{0:00000}", Trim(array_generar_compe(iComp))) & "-" & sHo & "-" & sPath)

                        MsgBox("PASO 12. Error al hacer el execute en MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                    End Try

                    ' Current players are selected by the same link the update wrote: idEquipo for
                    ' clubs, idEquipoSeleccion for selections. The query is rebuilt for each
                    ' competition because sql is reused inside the loop.
                    sql = "SELECT * FROM Jugadores"
                    Select Case iTipoEquipo
                        Case 1 'CLUBES
                            'Cargamos los Jugadores del equipo
                            sql = sql & " WHERE idEquipo = " & Trim(dgvEqu(3, iEq).Value)

                        Case 2 'SELECCIONES
                            'Cargamos los Jugadores del equipo
                            sql = sql & " WHERE idEquipoSeleccion = " & Trim(dgvEqu(3, iEq).Value)

                    End Select


                    ' This Open sits outside the Try below, so an error here leaves the method and
                    ' reaches the caller.
                    rsJugEqu_mysql = New Recordset
                    rsJugEqu_mysql.Open(sql, bdMySQL)

                    Try
                        Do While Not rsJugEqu_mysql.EOF
                            sql = "SELECT * FROM JugadoresTemporadas"
                            sql = sql & " WHERE idCompe = " & Trim(array_generar_compe(iComp))
                            sql = sql & "   AND idEquipo  = " & Trim(dgvEqu(3, iEq).Value)
                            sql = sql & "   AND idJugador = " & Trim(rsJugEqu_mysql.Fields("idJugador").Value)

                            rsJugTem_mysql = New Recordset
                            ' Looks up the player's row for this competition and team. If none
                            ' exists, AddNew creates it with the three key fields, and the
                            ' assignments below then apply to both new and existing rows.
                            rsJugTem_mysql.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            Try
                                If rsJugTem_mysql.EOF Then
                                    rsJugTem_mysql.AddNew()
                                    rsJugTem_mysql.Fields("idCompe").Value = Trim(array_generar_compe(iComp))
                                    rsJugTem_mysql.Fields("idEquipo").Value = dgvEqu(3, iEq).Value
                                    rsJugTem_mysql.Fields("idJugador").Value = rsJugEqu_mysql.Fields("idJugador").Value
                                End If

                                rsJugTem_mysql.Fields("idEquipoPlantilla").Value = rsJugEqu_mysql.Fields("idEquipoPlantilla").Value
                                rsJugTem_mysql.Fields("Dorsal").Value = rsJugEqu_mysql.Fields("Dorsal").Value

                                ' idEstado 0 is what keeps the row from the DELETE below, which
                                ' removes only rows left at 99.
                                rsJugTem_mysql.Fields("idEstado").Value = 0 'abierto
                                rsJugTem_mysql.Fields("FechaAlta").Value = "" 'abierto
                                rsJugTem_mysql.Fields("FechaBaja").Value = "" 'abierto

                                rsJugTem_mysql.Update()
                            Catch err
                                sPath = "PASO 14. Error en MySQL al hacer el ADDNEW del Jugadores del idEquipo=" & Trim(dgvEqu(3, iEq).Value) & "<br> <br>"
                                sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                                sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                                Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                                WriteLog_Plantillas(String.Format("{0:00000}", Trim(array_generar_compe(iComp))) & "-" & sHo & "-" & sPath)

                                MsgBox("PASO 14. Error en MySQL al hacer el ADDNEW del Equipo con idEquipo=" & Trim(dgvEqu(3, iEq).Value) & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                            End Try

                            rsJugTem_mysql.Close()
                            rsJugTem_mysql = Nothing

                            rsJugEqu_mysql.MoveNext()
                        Loop

                        rsJugEqu_mysql.Close()
                        rsJugEqu_mysql = Nothing

                    Catch err
                        sPath = "PASO 13. Error en MySQL al hacer la SELECT del Equipo con idEquipo=" & Trim(dgvEqu(3, iEq).Value) & "<br> <br>"
                        sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                        sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                        Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                        WriteLog_Plantillas(String.Format("{0:00000}", Trim(array_generar_compe(iComp))) & "-" & sHo & "-" & sPath)

                        MsgBox("PASO 13. Error en MySQL al hacer la SELECT del Equipo con idEquipo=" & Trim(dgvEqu(3, iEq).Value) & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                    End Try

                    ' Runs whether or not the loop above finished. Any row not reset to 0 by then,
                    ' including rows for players after a failure, is deleted.
                    sql = "DELETE FROM JugadoresTemporadas"
                    sql = sql & " WHERE idCompe = " & Trim(array_generar_compe(iComp))
                    sql = sql & "   AND idEquipo = " & Trim(dgvEqu(3, iEq).Value)
                    sql = sql & "   AND idEstado = 99" 'liberado

                    Try
                        bdMySQL.Execute(sql)
                    Catch err
                        sPath = "PASO 14. Error al hacer el execute (delete) en MySQL" & "<br> <br>"
                        sPath = sPath & sql & "<br> <br>"
                        sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                        sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                        Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                        WriteLog_Plantillas(String.Format("{0:00000}", Trim(array_generar_compe(iComp))) & "-" & sHo & "-" & sPath)

                        MsgBox("PASO 12. Error al hacer el execute en MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                    End Try

                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same mark-and-delete pass as Actualizar_Jugadores_Plantilla_JugadoresTemporadas, but on
    ''' EquiposPlantillas and keyed by the shared idTemporada and the team instead of a competition.
    ''' It does not touch FechaAlta or FechaBaja. It is called only for clubs, so players are
    ''' selected by idEquipo.
    ''' </summary>
    Public Sub Actualizar_Jugadores_Plantilla_EquiposPlantillas()
        Dim rsJugEqu_mysql As Recordset
        Dim rsEquPla_mysql As Recordset

        Dim sSql As String
        Dim sPath As String
        Dim err As Exception

        Dim iEq As Int16
        Dim sHo As String

        'Montamos la hora
        sHo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        sHo = sHo & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sHo = sHo & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '1. Recorremos los equipos
        For iEq = 0 To dgvEqu.Rows.Count - 1
            If Trim(dgvEqu(4, iEq).Value) = "X" Then
                'Ponemos a 99 los jugadores de ese equipo en esa temporada
                sql = "UPDATE EquiposPlantillas"
                ' Every row of this team for the season is marked 99 first, so rows not written
                ' back below can be deleted afterwards.
                sql = sql & " SET idEstado = 99" 'liberado
                sql = sql & " WHERE idTemporada = " & Trim(idTemporada)
                sql = sql & "   AND idEquipo = " & Trim(dgvEqu(3, iEq).Value)

                Try
                    bdMySQL.Execute(sql)
                Catch err
                    sPath = "PASO (EquiposPlantillas) 12. Error al hacer el execute (update) en MySQL" & "<br> <br>"
                    sPath = sPath & sql & "<br> <br>"
                    sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)


                    MsgBox("PASO (EquiposPlantillas) 12. Error al hacer el execute en MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                End Try

                'Cargamos los Jugadores del equipo
                sql = "SELECT * FROM Jugadores"
                sql = sql & " WHERE idEquipo = " & Trim(dgvEqu(3, iEq).Value)

                rsJugEqu_mysql = New Recordset
                ' As in the competition version, this Open is outside the Try, so an error here
                ' leaves the method.
                rsJugEqu_mysql.Open(sql, bdMySQL)

                Try

                    Do While Not rsJugEqu_mysql.EOF
                        sql = "SELECT * FROM EquiposPlantillas"
                        sql = sql & " WHERE idTemporada = " & Trim(idTemporada)
                        sql = sql & "   AND idEquipo = " & Trim(dgvEqu(3, iEq).Value)
                        sql = sql & "   AND idJugador = " & Trim(rsJugEqu_mysql.Fields("idJugador").Value)

                        rsEquPla_mysql = New Recordset
                        rsEquPla_mysql.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        Try
                            If rsEquPla_mysql.EOF Then
                                rsEquPla_mysql.AddNew()
                                rsEquPla_mysql.Fields("idTemporada").Value = idTemporada
                                rsEquPla_mysql.Fields("idEquipo").Value = dgvEqu(3, iEq).Value
                                rsEquPla_mysql.Fields("idJugador").Value = rsJugEqu_mysql.Fields("idJugador").Value
                            End If

                            ' idEquipoPlantilla and Dorsal are copied from the Jugadores row as
                            ' the update left it, so season rows mirror what was just written.
                            rsEquPla_mysql.Fields("idEquipoPlantilla").Value = rsJugEqu_mysql.Fields("idEquipoPlantilla").Value
                            rsEquPla_mysql.Fields("Dorsal").Value = rsJugEqu_mysql.Fields("Dorsal").Value

                            rsEquPla_mysql.Fields("idEstado").Value = 0 'abierto

                            rsEquPla_mysql.Update()
                        Catch err
                            sPath = "PASO (EquiposPlantillas) 14. Error en MySQL al hacer el ADDNEW del Jugadores del idEquipo=" & Trim(dgvEqu(3, iEq).Value) & "<br> <br>"
                            sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                            sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                            Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                            WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)


                            MsgBox("PASO (EquiposPlantillas) 14. Error en MySQL al hacer el ADDNEW del Equipo con idEquipo=" & Trim(dgvEqu(3, iEq).Value) & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                        End Try

                        rsEquPla_mysql.Close()
                        rsEquPla_mysql = Nothing

                        rsJugEqu_mysql.MoveNext()
                    Loop

                    rsJugEqu_mysql.Close()
                    rsJugEqu_mysql = Nothing
                Catch err
                    sPath = "PASO (EquiposPlantillas) 13. Error en MySQL al hacer la SELECT del Equipo con idEquipo=" & Trim(dgvEqu(3, iEq).Value) & "<br> <br>"
                    sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)


                    MsgBox("PASO (EquiposPlantillas) 13. Error en MySQL al hacer la SELECT del Equipo con idEquipo=" & Trim(dgvEqu(3, iEq).Value) & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                End Try

                ' Deletes the season rows not reset to 0 above, which belong to players no longer
                ' in the team.
                sql = "DELETE FROM EquiposPlantillas"
                sql = sql & " WHERE idTemporada = " & Trim(idTemporada)
                sql = sql & "   AND idEquipo = " & Trim(dgvEqu(3, iEq).Value)
                sql = sql & "   AND idEstado = 99" 'liberado

                Try
                    bdMySQL.Execute(sql)
                Catch err
                    sPath = "PASO (EquiposPlantillas) 14. Error al hacer el execute (delete) en MySQL" & "<br> <br>"
                    sPath = sPath & sql & "<br> <br>"
                    sPath = sPath & " ERROR[" & err.GetHashCode.ToString & "] " & err.Message.ToString & "<br>"
                    sPath = sPath & Maquina & "-" + Trim(Nid_Usuario)
                    Enviarcorreo("", "[privoTec.exe] Error al actualizar plantillas", sPath, False)

                    WriteLog_Plantillas(String.Format("{0:00000}", lCodCSel) & "-" & sHo & "-" & sPath)


                    MsgBox("PASO (EquiposPlantillas) 12. Error al hacer el execute en MySQL" & Chr(13) & Chr(13) & err.Message.ToString, MsgBoxStyle.Critical + vbOKOnly, "")
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites a player table in an Access database from MySQL. The table is emptied, or only team
    ''' iEqu's rows when iEqu &gt; 0, and then one row is appended per player found through
    ''' JugadoresTemporadas. Columns are copied as listed in Migracion_access_mysql for
    ''' sTabla_MySql. A value of 0 or less for iCom or iEqu drops that filter.
    ''' </summary>
    Public Sub BBDD_Competicion_Generar_Tabla_Access(ByVal bdCom As Connection, ByVal iCom As Integer, ByVal iEqu As Integer, ByVal sTabla_Access As String, ByVal sTabla_MySql As String)
        'JUGADORES

        Dim rsTipoColumnas_mysql As Recordset
        Dim rsTabla_Access As Recordset
        Dim rsJugadores_mysql As Recordset
        Dim iTot As Integer

        Dim i As Int16
        Dim sColOrg As String
        Dim sColDes As Object

        ' DELETE * is Access SQL syntax, and CodigoEquipo is a column of the Access table.
        sql = "DELETE * FROM " & sTabla_Access
        If iEqu > 0 Then
            'Borramos solo el equipo
            sql = sql & " WHERE CodigoEquipo = " & Trim(iEqu)
        End If

        bdCom.Execute(sql)

        'ABRIMOS LA TABLA DE ACCESS
        rsTabla_Access = New Recordset
        ' Opening the table by name with a dynamic, optimistic cursor gives an updatable recordset
        ' for AddNew.
        rsTabla_Access.Open(sTabla_Access, bdCom, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        'Buscar en la tabla de migracion mysql_campos_access los datos a tratar.
        sql = "SELECT * FROM Migracion_access_mysql"
        ' Backslashes and single quotes in the table name are doubled so the name stays inside the
        ' MySQL string literal.
        sql = sql & " WHERE tabla_mysql = '" & Replace(Replace(sTabla_MySql, "\", "\\"), "'", "''") & "'"
        sql = sql & "   AND bbdd_tipo = 1"
        sql = sql & "   AND idEstado = 0"

        rsTipoColumnas_mysql = New Recordset
        rsTipoColumnas_mysql.Open(sql, bdMySQL)


        ' IFNULL turns a missing team into "". The query starts from JugadoresTemporadas, so a
        ' player appears once per matching season row, and TEM.idJugador > 0 drops rows without a
        ' player.
        sql = "SELECT JUG.* "
        sql = sql & ", IFNULL(EQU.nbEquipo,'') as nbEquipo" 'nombre del equipo del que proviene en la temporada
        sql = sql & ", IFNULL(EQU.idTipoEquipo,'') as idTipoEquipo"
        sql = sql & " FROM JugadoresTemporadas TEM"
        sql = sql & " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = TEM.idJugador"
        sql = sql & " LEFT OUTER JOIN Equipos   EQU  ON TEM.idEquipo = EQU.idEquipo"
        sql = sql & " WHERE TEM.idJugador > 0"

        'Solo el equipo
        If iEqu > 0 Then
            sql = sql & "   AND TEM.idEquipo = " & Trim(iEqu)
        End If

        'Solo la competicion
        If iCom > 0 Then
            sql = sql & " AND idCompe = " & Trim(iCom)
        End If

        rsJugadores_mysql = New Recordset
        rsJugadores_mysql.Open(sql, bdMySQL)

        iTot = 0

        Do While Not rsJugadores_mysql.EOF
            rsTabla_Access.AddNew()

            ' The mapping recordset is rewound for every player and walked again. Each mapping row
            ' pairs an Access field (campo_access) with a MySQL column (campo_mysql), and rows
            ' whose orden_access is -1 are skipped.
            rsTipoColumnas_mysql.MoveFirst()
            Do While Not rsTipoColumnas_mysql.EOF
                If rsTipoColumnas_mysql.Fields("orden_access").Value <> -1 Then
                    ' Preparamos los campos que hay que cambiar
                    For i = 0 To rsTabla_Access.Fields.Count - 1
                        'comprobar nombre del campo
                        sColOrg = UCase(rsTabla_Access.Fields(i).Name)
                        ' The Access field is matched by name without regard to case, and Exit For
                        ' stops at the first match. A mapping whose campo_access matches no field
                        ' is ignored.
                        sColDes = UCase(rsTipoColumnas_mysql.Fields("campo_access").Value)

                        If sColOrg = sColDes Then
                            rsTabla_Access.Fields(rsTipoColumnas_mysql.Fields("campo_access").Value).Value = rsJugadores_mysql.Fields(rsTipoColumnas_mysql.Fields("campo_mysql").Value).Value
                            Exit For
                        End If
                    Next
                End If
                rsTipoColumnas_mysql.MoveNext()
            Loop

            ' Equipo and Demarcacion are written outside the mapping, so they are set even when no
            ' mapping row covers them. Portero gets -1, which Access reads as True, only when
            ' idDemarcacion is 1.
            rsTabla_Access.Fields("Equipo").Value = rsJugadores_mysql.Fields("nbEquipo").Value
            rsTabla_Access.Fields("Demarcacion").Value = rsJugadores_mysql.Fields("idDemarcacion").Value

            If rsJugadores_mysql.Fields("idDemarcacion").Value = 1 Then
                rsTabla_Access.Fields("Portero").Value = -1
            End If

            'Escribir la linea en la tabla
            rsTabla_Access.Update()

            rsJugadores_mysql.MoveNext()
        Loop

        rsJugadores_mysql.Close()
        rsTipoColumnas_mysql.Close()
        rsTabla_Access.Close()

    End Sub

    ''' <summary>
    ''' Toggles the mark in column 4 of the current row. "X" becomes blank with a white row, any
    ''' other value except "?" becomes "X" with a light yellow row, and "?" stays as it is. In
    ''' FORMATO_PLANTILLAS nothing changes, because the marks were set on load. The row is taken
    ''' from CurrentCell.
    ''' </summary>
    Private Sub dgvEqu_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEqu.CellContentClick
        Dim estilo1 As DataGridViewCellStyle = New DataGridViewCellStyle
        Dim estilo2 As DataGridViewCellStyle = New DataGridViewCellStyle
        Dim iFila As Integer

        estilo1.BackColor = Color.LemonChiffon
        estilo2.BackColor = Color.White

        Select Case iFormatoProcedencia
            Case FORMATO_PLANTILLAS 'inicio temporada (prevista)
                Exit Sub
        End Select

        iFila = dgvEqu.CurrentCell.RowIndex()
        Select Case Trim(dgvEqu(4, iFila).Value)
            Case "X" 'desmarcar
                dgvEqu.Rows(iFila).DefaultCellStyle = estilo2
                dgvEqu(4, iFila).Value = ""

            Case "?"
            Case Else
                dgvEqu.Rows(iFila).DefaultCellStyle = estilo1
                dgvEqu(4, iFila).Value = "X"
        End Select
    End Sub

    ''' <summary>
    ''' Fills column sCol of every row with a team_dorsal key built from columns 5 and 6, then sorts
    ''' the grid by that column. It colours red both rows of any pair with equal keys and returns
    ''' True if any pair was found. Sorting places equal keys next to each other, so one pass
    ''' comparing each row with the one before finds every duplicate; three equal keys colour all
    ''' three rows.
    ''' </summary>
    Public Function Existen_Dorsales_Repetidos(ByVal dgv As DataGridView, ByVal sCol As String) As Boolean
        Dim sDorsal As String
        Dim i As Int16
        Dim oColumn As DataGridViewColumn
        Dim bExErr As Boolean

        sDorsal = ""
        bExErr = False

        For i = 0 To dgv.RowCount - 1
            ' Colours are reset first, so rows fixed since an earlier check lose their red
            ' highlight.
            dgv.Rows(i).DefaultCellStyle.BackColor = Color.White
            dgv.Rows(i).DefaultCellStyle.ForeColor = Color.Black

            ' Example: team 345, dorsal 7 gives "00000345_00000007". Val reads an empty dorsal as
            ' 0. Two players with dorsal 0 in the same team count as duplicates.
            dgv.Item(sCol, i).Value = String.Format("{0:00000000}", CInt(dgv.Item(5, i).Value)) & "_" & String.Format("{0:00000000}", Val(dgv.Item(6, i).Value)) 'dorsal
        Next

        ' The column is found by Name, so sCol must be a column name such as "c10", not its header
        ' text.
        For Each oColumn In dgv.Columns
            If oColumn.Name = sCol Then
                dgv.Sort(oColumn, System.ComponentModel.ListSortDirection.Ascending)
                Exit For
            End If
        Next

        For i = 0 To dgv.RowCount - 1
            ' sDorsal starts as "" and every key is a non-empty string of digits, so row 0 never
            ' matches and Rows(i - 1) never reaches -1.
            If Trim(sDorsal) = Trim(dgv.Item(sCol, i).Value) Then
                dgv.Rows(i).DefaultCellStyle.BackColor = Color.Red
                dgv.Rows(i).DefaultCellStyle.ForeColor = Color.White

                dgv.Rows(i - 1).DefaultCellStyle.BackColor = Color.Red
                dgv.Rows(i - 1).DefaultCellStyle.ForeColor = Color.White

                bExErr = True
            End If
            sDorsal = Trim(dgv.Item(sCol, i).Value)
        Next

        Return bExErr
    End Function

    ''' <summary>
    ''' Unchecking chkNombre lets Actualizar_Jugadores_Plantilla overwrite names, so the user is
    ''' asked first, with No as the default button. Answering No checks the box again, which raises
    ''' CheckedChanged with Checked True, and that does nothing.
    ''' </summary>
    Private Sub chkNombre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNombre.CheckedChanged
        Dim respuesta As MsgBoxResult
        Dim mensaje As String

        If Not chkNombre.Checked Then
            respuesta = MsgBoxResult.No

            mensaje = "La opcioón que has elegido reemplazará todos los nombres y alias de los jugadores de la base de datos de ELVITRA ESPAÑA con los nombres de la base de Elvitra (Londres). Normalmente en la base de Elvitra (Londres) faltan acentos y apellidos. No debes ejecutar esta opción si no estas seguro de que los nombres de la base de Elvitra están bien. Si los reemplazas no podrás recuperar los antiguos. ¿Estas seguro de que deseas reeemplazar los nombres?"
            respuesta = MsgBox(mensaje, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Atención")
            If respuesta = MsgBoxResult.No Then
                chkNombre.Checked = True

                Exit Sub
            End If
        End If
    End Sub

End Class

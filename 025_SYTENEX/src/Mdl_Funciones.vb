''' <summary>
''' Fills ComboBox, ListBox and DataGridView controls from the database and answers single-value
''' lookups, such as a name for an ID or one ID column translated into another. Most loaders follow
''' the same pattern. They clear the control, open an ADODB recordset on a SQL string built by
''' concatenating the arguments, add one ELista per row (display text, numeric id, string value)
''' until EOF, then close the recordset. Most lookups preset a not-found value (0, -1 or "") and
''' overwrite it only when a row comes back. All queries run on bdMySQL except the three player
''' loaders that take their own connection. CargarJugadoresEquipoDG reads idCompeSel and
''' GetNByIDsJugador writes JugSelAlias. The comma-list helpers produce text that other queries use
''' inside IN (...). Only AddLista, AddListaItem and GetIdJugadorGsYCasaGSM write to the database.
''' </summary>
Module Mdl_Funciones


    ''' <summary>
    ''' Lists the competitions of sport iDep that have idEstado 0 and opcAgencia other than 1. Each
    ''' item's text is idCompe zero-padded to five digits plus the name, so idCompe 42 named "Liga"
    ''' shows as "00042 - Liga". The id is idCompe and the string value is the trimmed Temporada.
    ''' </summary>
    Sub CargarCompeticiones_Temporadas(ByVal cbC As ComboBox, ByVal iDep As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        'reference para usar ELista
        sSql = "SELECT idCompe, nbCompe, Temporada, idCompeUnico FROM Competiciones "
        sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
        sSql = sSql & "   AND idEstado = 0"
        ' In SQL, a NULL opcAgencia makes this comparison unknown rather than true, so
        ' competitions with a NULL opcAgencia are left out as well as those with 1.
        sSql = sSql & "   AND opcAgencia <> 1"
        sSql = sSql & " ORDER BY nbCompe"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Text = ""

        Do While Not rs.EOF
            cbC.Items.Add(New ELista(String.Format("{0:00000}", rs.Fields("idCompe").Value) & " - " & Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompe").Value, Trim(rs.Fields("Temporada").Value)))
            rs.MoveNext()
        Loop

        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists rows of CompeticionesUID rather than Competiciones. Each item's id is idCompeUnico and
    ''' its string value is idCompeElvitra. The idCompeUnico values can be translated with
    ''' GetidCompElvitra.
    ''' </summary>
    Sub CargarCompeticiones_idUnico(ByVal cbC As ComboBox, ByVal iDep As Short, ByVal bSinDefinir As Boolean, ByVal idTipoEquipo As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idCompeUnico, nbCompe, idCompeElvitra FROM CompeticionesUID "
        ' Rows whose idDeporte is 0 are included whatever sport is asked for, so sport-independent
        ' entries appear in every list.
        sSql = sSql & " WHERE idDeporte IN (0, " & Trim(iDep) & ")"
        ' An idTipoEquipo of 0 means "any team type" here, so no type filter is added.
        If idTipoEquipo <> 0 Then sSql = sSql & " AND idTipoEquipo = " & Trim(idTipoEquipo)
        sSql = sSql & " ORDER BY nbCompe"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Text = ""
        ' The optional placeholder goes in before the database rows, so it sits at index 0 and has
        ' id -1. Its string value is the literal " -1", with a leading space.
        If bSinDefinir Then cbC.Items.Add(New ELista(">>> Sin definir", -1, " -1"))

        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompeUnico").Value, Trim(rs.Fields("idCompeElvitra").Value)))
            rs.MoveNext()
        Loop

        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists the teams registered in competition idCompe through EquiposTemporadas. The string
    ''' value is idTipoEquipo, not idEquipoElvitra, even though idEquipoElvitra is selected.
    ''' </summary>
    Sub CargarEquipos(ByVal cbC As ComboBox, ByVal idCompe As Integer)
        Dim rs As ADODB.Recordset

        ' The control is cleared before the query runs, so a failed Open leaves it empty rather
        ' than showing stale items.
        cbC.Items.Clear()
        cbC.Text = ""
        sql = "SELECT TEM.idEquipo"
        sql = sql & ", nbEquipo"
        sql = sql & ", idEquipoElvitra"
        sql = sql & ", idTipoEquipo"
        sql = sql & " FROM EquiposTemporadas TEM"
        ' With a LEFT OUTER JOIN, an EquiposTemporadas row with no matching Equipos row still
        ' yields an item. Its NULL name and type become "" through ToString.
        sql = sql & " LEFT OUTER JOIN Equipos  EQU ON EQU.idEquipo = TEM.idEquipo"
        sql = sql & " WHERE idCompe = " & Trim(idCompe)
        sql = sql & " ORDER BY nbEquipo"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbEquipo").Value.ToString), rs.Fields("idEquipo").Value, Trim(rs.Fields("idTipoEquipo").Value.ToString)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists every team of sport iDep, optionally restricted to one exact Division. Index 0 is
    ''' always a "&gt;&gt;&gt; Sin definir" item with id -1 and an empty string value.
    ''' </summary>
    Sub CargarEquipos_Deporte(ByVal cbC As ComboBox, ByVal iDep As Integer, ByVal iDivision As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        'reference para usar ELista
        sSql = "SELECT nbEquipo, idEquipo, idEquipoElvitra FROM Equipos"
        sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
        ' An iDivision of zero or below skips the division filter. A positive value matches that
        ' Division only, unlike CargarEquiposPaisTipoEq, which keeps every division up to the
        ' given one.
        If iDivision > 0 Then sSql = sSql & " AND Division = " & Trim(iDivision)
        sSql = sSql & " ORDER BY nbEquipo"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Items.Add(New ELista(">>> Sin definir", -1, ""))
        Do While Not rs.EOF
            ' ToString turns a NULL idEquipoElvitra into "", so this line does not fail on teams
            ' without that ID.
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbEquipo").Value), rs.Fields("idEquipo").Value, rs.Fields("idEquipoElvitra").Value.ToString))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Same as CargarEquipos_Deporte plus a team-type filter. Here idTipo is always applied, so 0
    ''' matches only teams whose idTipoEquipo is 0, rather than meaning "any type" as in
    ''' CargarEquiposPaisTipoEq.
    ''' </summary>
    Sub CargarEquipos_Tipo_Division(ByVal cbC As ComboBox, ByVal iDep As Integer, ByVal idTipo As Short, ByVal iDivision As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        'reference para usar ELista
        sSql = "SELECT nbEquipo, idEquipo, idEquipoElvitra FROM Equipos"
        sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
        sSql = sSql & " AND idTipoEquipo = " & Trim(idTipo)
        If iDivision > 0 Then sSql = sSql & " AND Division = " & Trim(iDivision)
        sSql = sSql & " ORDER BY nbEquipo"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Items.Add(New ELista(">>> Sin definir", -1, ""))
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbEquipo").Value), rs.Fields("idEquipo").Value, rs.Fields("idEquipoElvitra").Value.ToString))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists the Conceptos of one idTipo with an empty string value. sOrden is pasted straight
    ''' after ORDER BY, so it must be valid column text such as "nbConcepto" or "idConcepto DESC".
    ''' </summary>
    Sub Cargar_Conceptos(ByVal cbC As ComboBox, ByVal idTipo As Integer, ByVal sOrden As String)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        'reference para usar ELista
        sSql = "SELECT idConcepto, nbConcepto FROM Conceptos"
        sSql = sSql & " WHERE idTipo = " & Trim(idTipo)
        sSql = sSql & " ORDER BY " & Trim(sOrden)

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Fills DgX with six cells per row, in this order: nbJugador, ncJugador, idJugador,
    ''' idJugadorElvitra, idJugadorGSM, FechaActualizacionPalmares. The grid's columns must follow that
    ''' order. The search criteria take precedence as team (idEq), then idJug, then idJugOP, then
    ''' sNomJug. The value -1 means "not given".
    ''' </summary>
    Sub CargarJugadoresEquipoDG(ByVal DgX As DataGridView, ByVal idEq As Integer, ByVal idJug As Integer, ByVal idJugOP As Integer, ByVal sNomJug As String, ByVal idTipoEquipo As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim Col As DataGridViewCell
        Dim Row As DataGridViewRow

        ' Picks one of three queries. A given team uses the full roster for idTipoEquipo 1, and
        ' otherwise the roster for the selected competition. With no team, a single-player search
        ' runs by idJugador, idJugadorElvitra or name.
        If idEq <> -1 Then
            If idTipoEquipo = 1 Then
                'Debe mostrar toda la plantilla al equipo de Palmarés
                sSql = "SELECT "
                sSql = sSql & " JUG.idJugador"
                sSql = sSql & ",  JUG.ncJugador"
                sSql = sSql & ",  JUG.nbJugador"
                sSql = sSql & ",  JUG.idJugadorElvitra"
                sSql = sSql & ",  JUG.idJugadorGSM"
                ' The LEFT JOIN keeps players that have no Palmares_Actualizaciones row with
                ' idTipoProtagonista 6. ifnull turns their missing date into '' so the Trim in the
                ' fill loop never receives a NULL.
                sSql = sSql & ",  ifnull(PAC.FechaActualizacionPalmares, '') AS FechaActualizacionPalmares"
                sSql = sSql & " FROM Jugadores JUG"
                sSql = sSql & " LEFT OUTER JOIN Palmares_Actualizaciones PAC"
                sSql = sSql & " ON PAC.idTipoProtagonista = " & Trim(6) & " AND PAC.idProtagonista = JUG.idJugador"
                sSql = sSql & " WHERE idEquipo = " & Trim(idEq)
            Else
                ' This branch limits the team's players to those listed in JugadoresTemporadas for
                ' competition idCompeSel. That value must hold the intended competition before the
                ' call, or the grid shows another competition's roster or nothing.
                sSql = "SELECT JUG.idJugador as idJugador, ncJugador, nbJugador, idJugadorElvitra, idJugadorGSM, JUG_TEM.idJugador, "
                sSql = sSql & "ifnull(PAC.FechaActualizacionPalmares, '') AS FechaActualizacionPalmares"
                sSql = sSql & " FROM Jugadores  JUG, JugadoresTemporadas JUG_TEM"
                sSql = sSql & " LEFT OUTER JOIN Palmares_Actualizaciones PAC"
                sSql = sSql & " ON PAC.idTipoProtagonista = " & Trim(6) & " AND PAC.idProtagonista = idJugador"
                sSql = sSql & " WHERE JUG_TEM.idEquipo = " & Trim(idEq)
                sSql = sSql & " AND JUG.idJugador = JUG_TEM.idJugador"
                sSql = sSql & " AND  JUG_TEM.idCompe = " & Trim(idCompeSel)
            End If
        Else
            sSql = "SELECT JUG.idJugador, JUG.ncJugador, JUG.nbJugador, JUG.idJugadorElvitra, JUG.idJugadorGSM, "
            sSql = sSql & "ifnull(PAC.FechaActualizacionPalmares, '') as FechaActualizacionPalmares"
            sSql = sSql & " FROM Jugadores JUG"
            sSql = sSql & " LEFT OUTER JOIN Palmares_Actualizaciones PAC"
            sSql = sSql & " ON PAC.idTipoProtagonista = " & Trim(6) & " AND PAC.idProtagonista = JUG.idJugador"

            If idJug <> -1 Then
                sSql = sSql & " WHERE idJugador = " & Trim(idJug)
            Else
                If idJugOP <> -1 Then
                    sSql = sSql & " WHERE idJugadorElvitra = " & Trim(idJugOP)
                Else
                    If Trim(sNomJug) <> "" Then
                        ' A user's * wildcard becomes the SQL %. Backslashes and double quotes are
                        ' then doubled so the text can sit inside the double-quoted MySQL literal.
                        ' For example, Ro*go becomes LIKE "%Ro%go%".
                        sNomJug = Replace(sNomJug, "*", "%")
                        sNomJug = Replace(Replace(sNomJug, "\", "\\"), Chr(34), Chr(34) & Chr(34))
                        sSql = sSql & " WHERE nbJugador LIKE " & Chr(34) & "%" & Trim(sNomJug) & "%" & Chr(34)
                    Else
                        ' With no criterion at all, the method warns and returns before the grid
                        ' is cleared, so the rows from the previous search stay on screen.
                        MsgBox("DEBE ELEGIR UN CRITERIO DE BÚSQUEDA", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                End If
            End If
        End If

        sSql = sSql & " ORDER BY nbJugador"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        ' The grid is cleared before the empty check, so a search that finds no player leaves an
        ' empty grid as well as showing the message.
        DgX.Rows.Clear()
        If rs.EOF Then
            MsgBox("NO ENCUENTRA NUNGÚN JUGADOR", MsgBoxStyle.Exclamation, "")
        End If

        Do While Not rs.EOF
            Row = New DataGridViewRow

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(rs.Fields("nbJugador").Value)
            Row.Cells.Add(Col)

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(rs.Fields("ncJugador").Value)
            Row.Cells.Add(Col)

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(rs.Fields("idJugador").Value)
            Row.Cells.Add(Col)

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(rs.Fields("idJugadorElvitra").Value)
            Row.Cells.Add(Col)

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(rs.Fields("idJugadorGSM").Value)
            Row.Cells.Add(Col)

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(rs.Fields("FechaActualizacionPalmares").Value)
            Row.Cells.Add(Col)

            DgX.Rows.Add(Row)
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing


        ' A DataGridView normally selects its first row after filling. Clearing that selection
        ' here leaves no row selected until the user picks one.
        If DgX.RowCount > 0 Then DgX.Rows(0).Selected = False


        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns the trimmed nbTitulo for idTit, or "" when no Palmares_Titulos row has that id.
    ''' </summary>
    Function GetTitulo(ByVal idTit As Integer) As String
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT nbTitulo FROM Palmares_Titulos WHERE idTitulo = " & Trim(idTit)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetTitulo = Trim(rs.Fields("nbTitulo").Value)
        Else
            GetTitulo = ""
        End If
        rs.Close()
        Exit Function
    End Function
    Sub CargarEquiposPaisTipoEq(ByVal cbC As ComboBox, ByVal sSiglasPais As String, ByVal iTipoEq As Short, ByVal iDep As Short, ByVal bTodos As Boolean, ByVal iDivision As Short)
        Dim sSql As String
        Dim sSiglasGs As String
        Dim rs As ADODB.Recordset

        cbC.Items.Clear()
        cbC.Text = ""

        ' The country filter uses what GetSiglasGSPais returns for sSiglasPais, not sSiglasPais
        ' itself.
        sSiglasGs = GetSiglasGSPais(sSiglasPais)
        'reference para usar ELista
        sSql = "SELECT idEquipo, nbEquipo, idEquipoElvitra FROM Equipos "
        sSql = sSql & " WHERE idDeporte =" & Trim(iDep)
        ' A blank result or "ZZZ" adds no country condition, so every country is listed.
        ' CargarPaises stores that same "ZZZ" as the value of countries whose PaisINT is NULL.
        If Not Trim(sSiglasGs) = "" And Not sSiglasGs = "ZZZ" Then sSql = sSql & "   AND Pais = '" & Trim(sSiglasGs) & "'"
        If Trim(iTipoEq) <> 0 Then sSql = sSql & "   AND idTipoEquipo = " & Trim(iTipoEq)
        ' Division uses <=, so iDivision 2 keeps teams whose Division is 2 or lower. Zero adds no
        ' division filter.
        If iDivision <> 0 Then sSql = sSql & "   AND Division <= " & Trim(iDivision)
        sSql = sSql & " ORDER BY nbEquipo"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        If bTodos Then
            cbC.Items.Add(New ELista("[TODOS]", -99, "0"))
        End If
        Do While Not rs.EOF
            ' A NULL idEquipoElvitra is stored as "0", so the third value is never empty.
            If Not IsDBNull(rs.Fields("idEquipoElvitra").Value) Then
                cbC.Items.Add(New ELista(Trim(rs.Fields("nbEquipo").Value), rs.Fields("idEquipo").Value, Trim(rs.Fields("idEquipoElvitra").Value)))
            Else
                cbC.Items.Add(New ELista(Trim(rs.Fields("nbEquipo").Value), rs.Fields("idEquipo").Value, "0"))
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Note the different "not found" values: GetIdEquipoElvitra returns 0 but GetIdEquipoGs returns
    ''' -1. Callers must test for the right one.
    ''' </summary>
    Function GetIdEquipoElvitra(ByVal idEqGs As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetIdEquipoElvitra = 0
        ' Looks up by the primary idEquipo and presets 0, so an unknown idEqGs returns 0.
        sSql = "SELECT idEquipoElvitra FROM Equipos"
        sSql = sSql & " WHERE idEquipo = " & Trim(idEqGs)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetIdEquipoElvitra = rs.Fields("idEquipoElvitra").Value
        End If
        rs.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' With no ORDER BY, if several teams share an idEquipoElvitra, which one is returned is left to
    ''' the database.
    ''' </summary>
    Function GetIdEquipoGs(ByVal idEqElvitra As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetIdEquipoGs = -1
        ' The reverse of GetIdEquipoElvitra. It searches on idEquipoElvitra, which this query does
        ' not require to be unique, and presets -1 for a miss.
        sSql = "SELECT idEquipo FROM Equipos"
        sSql = sSql & " WHERE idEquipoElvitra = " & Trim(idEqElvitra)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetIdEquipoGs = rs.Fields("idEquipo").Value
        End If
        rs.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' Returns the trimmed team name for idEqGs, or "" when the team does not exist.
    ''' </summary>
    Function GetNombreEquipoGs(ByVal idEqGs As Integer) As String
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetNombreEquipoGs = ""
        sSql = "SELECT nbEquipo FROM Equipos"
        sSql = sSql & " WHERE idEquipo = " & Trim(idEqGs)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetNombreEquipoGs = Trim(rs.Fields("nbEquipo").Value)
        End If
        rs.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Searches players of any sport by idJugador and returns idJugadorElvitra, or 0 when there is
    ''' no such player.
    ''' </summary>
    Function GetIdJugadorElvitra(ByVal idGs As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetIdJugadorElvitra = 0
        sSql = "SELECT idJugadorElvitra FROM Jugadores WHERE idJugador = " & Trim(idGs)

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetIdJugadorElvitra = rs.Fields("idJugadorElvitra").Value
        End If
        rs.Close()
        rs = Nothing

        Exit Function
    End Function
    ''' <summary>
    ''' Unlike GetIdJugadorElvitra, this search is limited to idDeporte 1. A player of another sport
    ''' with the same idJugadorElvitra is not found, and the result stays 0.
    ''' </summary>
    Function GetIdJugadorGs(ByVal idElvitra As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetIdJugadorGs = 0
        sSql = "SELECT idJugador FROM Jugadores WHERE idDeporte = 1  AND  idJugadorElvitra = " & Trim(idElvitra)

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetIdJugadorGs = rs.Fields("idJugador").Value
        End If
        rs.Close()
        rs = Nothing

        Exit Function
    End Function
    ''' <summary>
    ''' Resolves a sport 1 player from an idJugadorElvitra and an idGSM. It looks up by idJugadorElvitra
    ''' first and only falls back to idJugadorGSM when that finds nothing. It returns the matched
    ''' idJugador, or 0 when neither lookup finds a row.
    ''' </summary>
    Function GetIdJugadorGsYCasaGSM(ByVal idElvitra As Integer, ByVal idGSM As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetIdJugadorGsYCasaGSM = 0
        sSql = "SELECT idJugador, idJugadorGSM FROM Jugadores WHERE idDeporte = 1  AND idJugadorElvitra = " & Trim(idElvitra)

        rs = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking makes the recordset updatable. The assignment
        ' and rs.Update below depend on this.
        rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            GetIdJugadorGsYCasaGSM = rs.Fields("idJugador").Value
            'Vamos a actualizar el IDGSM que viene de fichajesElvitra, con el que viene del archivo de GSM.
            'El Archivo de GSM NO es fiable ya que nos lo puede decir que sea, no informan como maravillas
            'pero la informacion de FichajesElvitra es más segura ya que la generamos nosotros. Vamos a verificar
            'y actualizar si fuese necesario
            'OBSERVACION.: Nos viene de FCH el idJugadorGSM del jugador de Palmarés a NO es un JugGSM y viene de GSM
            'Es un jugador_Inactivo, pero nos dejó la hecha elvitra. Se lo dejamos actualizado al Jug_Inac
            'con el Id Palmarés (Parece que los IDs de Jug_Ina en palmarés son los de GS)
            If rs.Fields("idJugadorGSM").Value = -1 Then
                rs.Fields("idJugadorGSM").Value = idGSM
                rs.Update()
            Else
                ' On a mismatch the stored ID is kept and only an e-mail is sent. The function
                ' still returns the idJugador matched by idJugadorElvitra, so the import goes on with
                ' the old ID.
                If (idGSM <> rs.Fields("idJugadorGSM").Value) Then
                    Dim sCuerpoB As String
                    sCuerpoB = "El Jugador cuyo idGS = " & Trim(rs.Fields("idJugador").Value) & " tiene un id de GSM (" &
                                Trim(rs.Fields("idJugadorGSM").Value) &
                               ") que no coincide con el que viene en el archivo que descargamos de GSM, idGSM (versionElvitra) = " &
                               Trim(idGSM) & ". De momento se carga con el ID antiguo pero hay que arreglarlo, Pedro y Luis)"
                    EnviarcorreoElvitraEs("", "ERROR IMPORTANDO TRAYECTORIAS DE GSM, ID's No coinciden", sCuerpoB)

                End If
            End If

        End If
        rs.Close()
        rs = Nothing
        'v06.28 Si NO lo ha encontrado buscar por el ID de GSM
        If GetIdJugadorGsYCasaGSM = 0 Then
            sSql = "SELECT idJugador FROM Jugadores WHERE idDeporte = 1 AND  idJugadorGSM = " & Trim(idGSM)
            rs = New ADODB.Recordset
            rs.Open(sSql, bdMySQL)
            If Not rs.EOF Then
                GetIdJugadorGsYCasaGSM = rs.Fields("idJugador").Value
            End If
            rs.Close()
            rs = Nothing
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Lists all countries by name. The id is idPaisISO and the string value is the trimmed
    ''' PaisINT, or "ZZZ" when PaisINT is NULL. CargarEquiposPaisTipoEq treats that "ZZZ" as "no
    ''' country filter".
    ''' </summary>
    Sub CargarPaises(ByVal cbC As ComboBox)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        'reference para usar ELista
        sSql = "SELECT idPaisISO, nbPais, PaisINT FROM Paises ORDER BY nbPais"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Text = ""
        Do While Not rs.EOF
            If Not IsDBNull(rs.Fields("PaisINT").Value) Then
                cbC.Items.Add(New ELista(Trim(rs.Fields("nbPais").Value), rs.Fields("idPaisISO").Value, Trim(rs.Fields("PaisINT").Value)))
            Else
                cbC.Items.Add(New ELista(Trim(rs.Fields("nbPais").Value), rs.Fields("idPaisISO").Value, "ZZZ"))
            End If

            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists years from iAIni up to the current local year, one item per year with the year as id.
    ''' With iSumar non-zero each text becomes a season "i-(i+1)". For current year Y, iAIni Y-1 and
    ''' "ASC", the texts are "Y-1 - Y" as "(Y-1)-Y" and then "Y-(Y+1)".
    ''' </summary>
    Sub CargarAnnos_Combo(ByVal cbC As ComboBox, ByVal iAIni As Short, ByVal iSumar As Short, ByVal sOrden As String)

        Dim i As Integer
        Dim sCad As String

        cbC.Items.Clear()
        cbC.Text = ""

        ' sOrden must match "ASC" or "DESC". Any other value adds nothing. If iAIni is later than
        ' the current year, both loops run zero times and the list stays empty.
        Select Case sOrden
            Case "ASC"
                For i = iAIni To My.Computer.Clock.LocalTime.Year
                    sCad = Trim(i)
                    If iSumar <> 0 Then sCad = sCad & "-" & Trim(i + 1)
                    cbC.Items.Add(New ELista(Trim(sCad), i, ""))
                Next

            Case "DESC"
                For i = My.Computer.Clock.LocalTime.Year To iAIni Step -1
                    sCad = Trim(i)
                    If iSumar <> 0 Then sCad = sCad & "-" & Trim(i + 1)
                    cbC.Items.Add(New ELista(Trim(sCad), i, ""))
                Next
        End Select


    End Sub
    ''' <summary>
    ''' Same as CargarAnnos_Combo but fills a ListBox. The two must be kept in step if the year
    ''' format changes.
    ''' </summary>
    Sub CargarAnnos_Lista(ByVal cbC As ListBox, ByVal iAIni As Short, ByVal iSumar As Short, ByVal sOrden As String)

        Dim i As Integer
        Dim sCad As String

        cbC.Items.Clear()
        cbC.Text = ""

        Select Case sOrden
            Case "ASC"
                For i = iAIni To My.Computer.Clock.LocalTime.Year
                    sCad = Trim(i)
                    If iSumar <> 0 Then sCad = sCad & "-" & Trim(i + 1)
                    cbC.Items.Add(New ELista(Trim(sCad), i, ""))
                Next

            Case "DESC"
                For i = My.Computer.Clock.LocalTime.Year To iAIni Step -1
                    sCad = Trim(i)
                    If iSumar <> 0 Then sCad = sCad & "-" & Trim(i + 1)
                    cbC.Items.Add(New ELista(Trim(sCad), i, ""))
                Next
        End Select


    End Sub
    ''' <summary>
    ''' Fills 152 items: a leading "unknown" item with id -1, then 0 to 150 with each number as both
    ''' text and id. bDesconocidoTexto changes only the first argument of that leading item, never
    ''' its id.
    ''' </summary>
    Sub CargarNumeros(ByVal cbC As ComboBox, ByVal bDesconocidoTexto As Boolean)
        Dim i As Integer

        cbC.Items.Clear()
        cbC.Text = ""
        If bDesconocidoTexto Then
            cbC.Items.Add(New ELista("Desconocido", -1, ""))
        Else
            cbC.Items.Add(New ELista(-1, -1, ""))
        End If
        For i = 0 To 150
            cbC.Items.Add(New ELista(Trim(i), i, ""))
        Next

        Exit Sub
    End Sub
    ''' <summary>
    ''' Offers only two sentinel choices, "Desconocido" with id -1 and "Otro valor" with id -100.
    ''' The control starts with no real numeric option.
    ''' </summary>
    Sub CargarOpcionesMinutos(ByVal cbC As ComboBox)
        cbC.Items.Clear()
        cbC.Text = ""
        cbC.Items.Add(New ELista("Desconocido", -1, ""))
        cbC.Items.Add(New ELista("Otro valor", -100, ""))
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists the titles of sport iDep, with the type filter applied only when iTip is positive.
    ''' </summary>
    Sub CargarTitulos(ByVal cbC As ComboBox, ByVal iDep As Short, ByVal iTip As Integer)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        Try
            sSql = "SELECT * FROM Palmares_Titulos"
            sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
            If iTip > 0 Then sSql = sSql & " AND idTipoTitulo = " & Trim(iTip)
            sSql = sSql & " ORDER BY nbTitulo"
            rs = New ADODB.Recordset
            rs.Open(sSql, bdMySQL)

            ' The clear happens after Open, so if the query throws, the catch shows the error and
            ' the control keeps its previous items.
            cbC.Items.Clear()
            cbC.Text = ""
            Do While Not rs.EOF
                cbC.Items.Add(New ELista(Trim(rs.Fields("nbTitulo").Value), rs.Fields("idTitulo").Value, ""))
                rs.MoveNext()
            Loop
            rs.Close()

            rs = Nothing
        Catch ex As Exception
            MsgBox("ERROR CargarTitulos: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists every Palmares_TitulosCategorias row by name, with idCategoria as the id.
    ''' </summary>
    Sub CargarCategorias(ByVal cbC As ComboBox)
        Dim sSql As String
        Dim rs As ADODB.Recordset
        sSql = "SELECT * FROM Palmares_TitulosCategorias"
        sSql = sSql & " ORDER BY nbCategoria"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        cbC.Items.Clear()
        cbC.Text = ""
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbCategoria").Value), rs.Fields("idCategoria").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Shows idTipoTitulo as both the text and the id, so the list holds bare numbers in id order
    ''' with no type name.
    ''' </summary>
    Sub CargarTiposTitulo(ByVal cbC As ComboBox)
        Dim sSql As String
        Dim rs As ADODB.Recordset
        sSql = "SELECT * FROM Palmares_TitulosTipos"
        sSql = sSql & " ORDER BY idTipoTitulo"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        cbC.Items.Clear()
        cbC.Text = ""
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("idTipoTitulo").Value), rs.Fields("idTipoTitulo").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' The ByRef IDs work both ways. With lNidGs = 0 it searches by lNidElvitra and fills lNidGs.
    ''' Otherwise it searches by lNidGs and fills lNidElvitra. lNidGsm is filled on any hit. It also
    ''' sets JugSelAlias to nbJugador and returns ncJugador. On a miss it returns "" and leaves the
    ''' arguments and JugSelAlias untouched.
    ''' </summary>
    Function GetNByIDsJugador(ByRef lNidGs As Integer, ByRef lNidElvitra As Integer, ByRef lNidGsm As Integer) As String
        Dim sSql As String
        Dim rs As ADODB.Recordset

        If lNidGs = 0 Then
            sSql = "SELECT ncJugador, nbJugador, idJugador, idJugadorElvitra, idJugadorGSM FROM Jugadores WHERE idJugadorElvitra = " & Trim(lNidElvitra)
        Else
            sSql = "SELECT ncJugador, nbJugador, idJugador, idJugadorElvitra,  idJugadorGSM FROM Jugadores WHERE idJugador = " & Trim(lNidGs)
        End If

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetNByIDsJugador = Trim(rs.Fields("ncJugador").Value)
            JugSelAlias = Trim(rs.Fields("nbJugador").Value)
            ' For example, with lNidGs 0 and lNidElvitra 500, a row whose idJugador is 77 sets
            ' lNidGs to 77. Any later call passing that lNidGs then searches by idJugador instead.
            If lNidGs = 0 Then
                lNidGs = rs.Fields("idJugador").Value
            Else
                lNidElvitra = rs.Fields("idJugadorElvitra").Value
            End If
            lNidGsm = rs.Fields("idJugadorGSM").Value
        Else
            GetNByIDsJugador = ""
        End If
        rs.Close()
        rs = Nothing

        Exit Function
    End Function
    Function AdivinaCodigoUnico(ByVal iTipoTitulo As Short, ByVal iAnno As Short, ByVal sPaisCOI As String) As Integer
        Dim sSql As String

        AdivinaCodigoUnico = 0
        Select Case iTipoTitulo
            Case 1
                sSql = "SELECT"
        End Select
        Exit Function
    End Function




    ''' <summary>
    ''' The fixed ids match the team types tested elsewhere in this module: 1 gets the full-roster
    ''' query in CargarJugadoresEquipoDG, and 2 is the type GetIdEquipoSeleccion looks for.
    ''' </summary>
    Sub CargarTEquipos(ByVal cbC As ComboBox)
        cbC.Items.Clear()
        cbC.Items.Add(New ELista("CLUB", 1, ""))
        cbC.Items.Add(New ELista("SELECCION", 2, ""))

        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists every Palmares_Divisiones row in idDivision order, with nbDivision as the text.
    ''' </summary>
    Sub CargarDivisiones(ByVal cbC As ComboBox)
        Dim sSql As String
        Dim rs As ADODB.Recordset
        sSql = "SELECT * FROM Palmares_Divisiones ORDER BY idDivision"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        cbC.Items.Clear()
        cbC.Text = ""
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbDivision").Value), rs.Fields("idDivision").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists the championship types of team type iTipoEq in idTipoCampeonato order.
    ''' </summary>
    Sub CargarTCompeticion(ByVal cbC As ComboBox, ByVal iTipoEq As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM Palmares_TipoCampeonato WHERE idTipoEquipo = " & Trim(iTipoEq) & " ORDER BY idTipoCampeonato"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Text = ""
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbCampeonato").Value), rs.Fields("idTipoCampeonato").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub

    Function GetidCompElvitra(ByVal idUnico As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        ' Zero and negative ids, such as the -1 of a "Sin definir" item, return -1 without running
        ' a query.
        If idUnico <= 0 Then GetidCompElvitra = -1 : Exit Function

        GetidCompElvitra = -1
        ' Several competitions can share one idCompeUnico. Sorting by idCompe descending makes the
        ' one with the highest idCompe win, since only the first row is read.
        sSql = "SELECT idCompeElvitra FROM Competiciones WHERE idCompeUnico = " & Trim(idUnico) & " ORDER BY idCompe DESC"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetidCompElvitra = rs.Fields("idCompeElvitra").Value
        End If
        rs.Close()
        rs = Nothing
        Exit Function
    End Function
    ''' <summary>
    ''' Returns the idCompeUnico of the first competition with idCompElvitra, or -1. With no ORDER
    ''' BY, the database decides which row comes first when several match.
    ''' </summary>
    Function GetidUnicoGs(ByVal idCompElvitra As Integer) As Integer
        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetidUnicoGs = -1
        sSql = "SELECT idCompeUnico FROM Competiciones WHERE idCompeElvitra = " & Trim(idCompElvitra)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetidUnicoGs = rs.Fields("idCompeUnico").Value
        End If
        rs.Close()
        rs = Nothing
        Exit Function
    End Function


    ''' <summary>
    ''' Lists a team's players using the connection passed in bdTmp rather than bdMySQL. Each text
    ''' is "name (ncJugador)", the id is idJugador and the string value is idJugadorElvitra.
    ''' </summary>
    Sub CargarJugadoresEquipoFromMySql(ByVal bdTmp As ADODB.Connection, ByVal lidEq As Integer, ByVal Lst1 As System.Windows.Forms.ListBox, ByVal sPais As String)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM Jugadores WHERE idEquipo = " & Trim(lidEq)
        ' An empty sPais adds no country filter. Otherwise backslashes and single quotes are
        ' doubled so the value stays inside the quoted literal.
        If sPais <> "" Then sSql = sSql & " AND Pais = '" & Replace(Replace(Trim(sPais), "\", "\\"), "'", "''") & "'"
        sSql = sSql & " ORDER BY nbJugador"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdTmp)
        Lst1.Items.Clear()

        Do While Not rs.EOF
            Lst1.Items.Add(New ELista(Trim(rs.Fields("nbJugador").Value) & " (" & Trim(rs.Fields("ncJugador").Value) & ")", rs.Fields("idJugador").Value, Trim(rs.Fields("idJugadorElvitra").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' ComboBox twin of CargarJugadoresEquipoFromMySql, with the same query and item format. The
    ''' two should change together.
    ''' </summary>
    Sub CargarJugadoresEquipoFromMySqlToCb(ByVal bdTmp As ADODB.Connection, ByVal lidEq As Integer, ByVal cb1 As System.Windows.Forms.ComboBox, ByVal sPais As String)
        Dim sSql As String
        Dim rs As ADODB.Recordset
        sSql = "SELECT * FROM Jugadores WHERE idEquipo = " & Trim(lidEq)
        If sPais <> "" Then sSql = sSql & " AND Pais = '" & Replace(Replace(Trim(sPais), "\", "\\"), "'", "''") & "'"
        sSql = sSql & " ORDER BY nbJugador"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdTmp)
        cb1.Items.Clear()
        Do While Not rs.EOF
            cb1.Items.Add(New ELista(Trim(rs.Fields("nbJugador").Value) & " (" & Trim(rs.Fields("ncJugador").Value) & ")", rs.Fields("idJugador").Value, Trim(rs.Fields("idJugadorElvitra").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists the players that JugadoresTemporadas places in team idEquipo for competition idCompe.
    ''' The item format matches the other player loaders, and the query runs on bdTmp.
    ''' </summary>
    Sub CargarJugadoresEquipoFromJugadoresTemporada(ByVal bdTmp As ADODB.Connection, ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal cb1 As System.Windows.Forms.ComboBox)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT JUT.idJugador, JUG.nbJugador, JUG.ncJugador, JUG.idJugadorElvitra FROM JugadoresTemporadas JUT, Jugadores JUG "
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND JUT.idEquipo = " & Trim(idEquipo)
        sSql = sSql & " AND JUT.idJugador = JUG.idJugador"
        sSql = sSql & " ORDER BY nbJugador"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdTmp)
        cb1.Items.Clear()
        Do While Not rs.EOF
            cb1.Items.Add(New ELista(Trim(rs.Fields("nbJugador").Value) & " (" & Trim(rs.Fields("ncJugador").Value) & ")", rs.Fields("idJugador").Value, Trim(rs.Fields("idJugadorElvitra").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Joins the competition's team ids in ascending order with commas, for example 3, 7 and 12 as
    ''' "3,7,12". It returns "" when there are none, so callers must check before pasting the result
    ''' into IN (...).
    ''' </summary>
    Function GetTodosLosEquiposCompeticion(ByVal lCodC As Integer) As String
        Dim rs1 As ADODB.Recordset
        Dim sSql As String
        Dim szCad As String

        sSql = "SELECT idEquipo FROM EquiposTemporadas WHERE "
        sSql = sSql & " idCompe = " & Trim(lCodC)
        sSql = sSql & " ORDER BY idEquipo"
        rs1 = New ADODB.Recordset
        rs1.Open(sSql, bdMySQL)

        szCad = ""
        ' The first value is written without a leading comma and later ones get one. This gives a
        ' list with no stray separators.
        Do While Not rs1.EOF
            If szCad = "" Then
                szCad = szCad & Trim(rs1("idEquipo").Value)
            Else
                szCad = szCad & "," & Trim(rs1("idEquipo").Value)
            End If
            rs1.MoveNext()
        Loop
        rs1.Close()
        rs1 = Nothing
        GetTodosLosEquiposCompeticion = szCad
    End Function


    ''' <summary>
    ''' Returns idSeasonGsm for idCompe, or -1 when no row exists. A NULL value fails the Integer
    ''' conversion and any query error is caught, so both of those cases also return -1.
    ''' </summary>
    Function GetidSeasonGSM(ByVal idCompe As Integer) As Integer
        Try
            Dim sSql As String
            Dim rs As ADODB.Recordset

            sSql = "SELECT idSeasonGsm FROM Competiciones WHERE idCompe = " & Trim(idCompe)
            rs = New ADODB.Recordset
            rs.Open(sSql, bdMySQL)
            If Not rs.EOF Then
                GetidSeasonGSM = rs.Fields("idSeasonGsm").Value
            Else
                GetidSeasonGSM = -1
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            GetidSeasonGSM = -1
        End Try

        Exit Function
    End Function


    Function GetEquiposHanJugadoMySql(ByVal lCodC As Integer, ByVal szFecha As String) As String
        Dim rs1 As ADODB.Recordset
        Dim sSql As String
        Dim szCad As String

        Try
            ' szFecha is compared as text, so it must be in the same form as the stored Fecha.
            ' Only matches with idEstado 7 count.
            sSql = "SELECT idLoc, idVis FROM Calendario WHERE Fecha = '" & Replace(Replace(szFecha, "\", "\\"), "'", "''") & "'"
            sSql = sSql & " AND idCompe = " & Trim(lCodC)
            sSql = sSql & " AND idEstado = 7"

            rs1 = New ADODB.Recordset
            rs1.Open(sSql, bdMySQL)

            szCad = ""
            ' Both sides of each match are added. Matches 1 v 2 and 5 v 9 give "1,2,5,9", and a
            ' team in two matches that day appears twice.
            Do While Not rs1.EOF
                If szCad = "" Then
                    szCad = Trim(rs1("idLoc").Value)
                    szCad = szCad & "," & Trim(rs1("idVis").Value)
                Else
                    szCad = szCad & "," & Trim(rs1("idLoc").Value)
                    szCad = szCad & "," & Trim(rs1("idVis").Value)
                End If
                rs1.MoveNext()
            Loop
            rs1.Close()
            rs1 = Nothing
            GetEquiposHanJugadoMySql = szCad
        Catch ex As Exception
            GetEquiposHanJugadoMySql = ""
            MsgBox("ERROR:  " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        Exit Function
    End Function
    ''' <summary>
    ''' Collects each distinct idTabla of the Servicios rows for product 'FCL' as a comma list, or
    ''' "" when there are none.
    ''' </summary>
    Function GetListasFromServicios() As String
        Dim rs1 As ADODB.Recordset
        Dim sSql As String
        Dim szCad As String

        szCad = ""
        sSql = "SELECT DISTINCT idTabla FROM Servicios WHERE SiglasProducto = 'FCL'"
        rs1 = New ADODB.Recordset
        rs1.Open(sSql, bdMySQL)

        Do While Not rs1.EOF
            If szCad = "" Then
                szCad = Trim(rs1("idTabla").Value)
            Else
                szCad = szCad & "," & Trim(rs1("idTabla").Value)
            End If
            rs1.MoveNext()
        Loop
        rs1.Close()
        rs1 = Nothing
        GetListasFromServicios = szCad

        Exit Function
    End Function

    ''' <summary>
    ''' Finds the team of idTipoEquipo 2 and Division 1 whose Pais equals the player's Pais. It
    ''' returns its id and sets sEquipo to its name. With no match it returns -1 and sets sEquipo to
    ''' "Error - No Tiene", so sEquipo is always overwritten.
    ''' </summary>
    Function GetIdEquipoSeleccion(ByVal idJugador As Integer, ByRef sEquipo As String) As Integer
        Dim rs As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT Jugadores.Pais, Equipos.idEquipo, Equipos.nbEquipo FROM Jugadores, Equipos "
        sSql = sSql & " WHERE idJugador = " & Trim(idJugador)
        sSql = sSql & " AND Jugadores.Pais = Equipos.Pais"
        sSql = sSql & " AND Equipos.idTipoEquipo = 2"
        sSql = sSql & " AND Division = 1"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetIdEquipoSeleccion = rs.Fields("idEquipo").Value
            sEquipo = Trim(rs.Fields("nbEquipo").Value)
        Else
            GetIdEquipoSeleccion = -1
            sEquipo = "Error - No Tiene"
        End If
        rs.Close()
        rs = Nothing

        Exit Function
    End Function
    ''' <summary>
    ''' sTipos is pasted unchanged inside IN(...), so it must be a comma list of numbers such as
    ''' "1,3". An empty string lists every title type of the sport.
    ''' </summary>
    Sub CargarTitulosVariasCategorias(ByVal cbC As ComboBox, ByVal iDep As Short, ByVal sTipos As String)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM Palmares_Titulos"
        sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
        If sTipos <> "" Then sSql = sSql & " AND idTipoTitulo IN( " & sTipos & ")"
        sSql = sSql & " ORDER BY nbTitulo"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Text = ""
        Do While Not rs.EOF
            cbC.Items.Add(New ELista(Trim(rs.Fields("nbTitulo").Value), rs.Fields("idTitulo").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns idTipoCompe for idCompe, or 0 when the competition does not exist.
    ''' </summary>
    Function GetTipoCompeticion(ByVal idCompe As Integer) As Short
        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idTipoCompe FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetTipoCompeticion = rs.Fields("idTipoCompe").Value
        Else
            GetTipoCompeticion = 0
        End If
        rs.Close()
        rs = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Lists each distinct Jornada of one competition phase. The Jornada value serves as the text,
    ''' the id and the string value.
    ''' </summary>
    Sub LoadJornadas(ByVal cbJ As ComboBox, ByVal idCompe As Integer, ByVal iFase As Short)

        Dim sSql As String
        Dim rs As ADODB.Recordset


        sSql = "SELECT DISTINCT Jornada FROM Calendario WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND CodFase = " & Trim(iFase)
        sSql = sSql & " ORDER BY Jornada"

        cbJ.Items.Clear()
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        Do While Not rs.EOF
            cbJ.Items.Add(New ELista(Trim(rs.Fields("Jornada").Value), rs.Fields("Jornada").Value, Trim(rs.Fields("Jornada").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        Exit Sub
    End Sub
    Sub LoadFases(ByVal cbF As ComboBox, ByVal idCompe As Integer)
        Dim sSql As String
        Dim rs As ADODB.Recordset


        ' The inner join with Conceptos of idTipo 22 supplies each phase's name, so a CodFase
        ' without a matching Conceptos row is not listed. Phases come with the highest CodFase
        ' first.
        sSql = "SELECT DISTINCT Calendario.CodFase, Conceptos.nbConcepto FROM Calendario, Conceptos WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Conceptos.idTipo = 22"
        sSql = sSql & " AND Conceptos.idConcepto = Calendario.CodFase"
        sSql = sSql & " ORDER BY CodFase DESC"

        cbF.Items.Clear()
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        Do While Not rs.EOF

            cbF.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("codFase").Value, Trim(rs.Fields("codFase").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing

        Exit Sub
    End Sub
    ''' <summary>
    ''' The third value packs four fields joined by "#" in this order: idCompeUnico, Temporada,
    ''' idCompeElvitra, idSeasonElvitra. For example, 120, 8 and 5 give "120#&lt;Temporada&gt;#8#5". Any
    ''' code that splits this string depends on that order.
    ''' </summary>
    Sub CargarCompeticiones_TipoEquipo(ByVal cbC As ComboBox, ByVal iDep As Short, ByVal iTipoEquipo As Short)
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim sDatos As String

        'reference para usar ELista
        'v06.23 metemos en el VALOR (String), toda la lista
        sSql = "SELECT idCompe, nbCompe, Temporada, idCompeUnico, idCompeElvitra, idSeasonElvitra FROM Competiciones "
        sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
        sSql = sSql & "   AND idEstado = 0"
        ' As in CargarCompeticiones_Temporadas, a NULL opcAgencia also fails this comparison, so
        ' those competitions are excluded.
        sSql = sSql & "   AND opcAgencia <> 1"
        sSql = sSql & "   AND idTipoEquipo = " & Trim(iTipoEquipo)
        sSql = sSql & " ORDER BY nbCompe"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        cbC.Items.Clear()
        cbC.Text = ""

        Do While Not rs.EOF
            ' Any NULL among the four fields would reach Trim here. Splitting on "#" depends on
            ' none of the fields containing "#" themselves.
            sDatos = Trim(rs.Fields("idCompeUnico").Value) & "#" & Trim(rs.Fields("Temporada").Value) & "#" &
                     Trim(rs.Fields("idCompeElvitra").Value) & "#" & Trim(rs.Fields("idSeasonElvitra").Value)
            cbC.Items.Add(New ELista(String.Format("{0:00000}", rs.Fields("idCompe").Value) & " - " &
                                     Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompe").Value, sDatos))


            rs.MoveNext()
        Loop

        rs.Close()

        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Inserts one Listas row through an updatable recordset. Columns not set here get the table
    ''' defaults, and nothing stops two lists with the same name.
    ''' </summary>
    Sub AddLista(ByVal nbLista As String, idTipoLista As Short, ByVal idTipoProtagonista As Short)
        Dim rs As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Listas "

        rs = New ADODB.Recordset
        ' The query has no WHERE, so the whole Listas table is opened just to give AddNew an
        ' updatable cursor.
        rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("nbLista").Value = nbLista
        rs.Fields("idTipoLista").Value = idTipoLista
        rs.Fields("idTipoProtagonista").Value = idTipoProtagonista
        rs.Update()
        rs.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Inserts the pair (idLista, idItem) only if it is not already there. Calling it twice adds
    ''' one row, and an existing pair keeps its old idTipoItem.
    ''' </summary>
    Sub AddListaItem(ByVal idLista As Integer, idItem As Integer, ByVal idTipoItem As Short)
        Dim rs As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Listas_Items "
        sSql = sSql & " WHERE idLista = " & Trim(idLista)
        sSql = sSql & " AND idItem = " & Trim(idItem)

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("idLista").Value = idLista
            rs.Fields("idItem").Value = idItem
            rs.Fields("idTipoItem").Value = idTipoItem
            rs.Update()
        End If
        rs.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills the ComboBox with the active competitions whose idCompeUnico appears in any list of
    ''' idTipoLista 3. The id is idCompe and the string value is idCompeUnico.
    ''' GetListaCompeticionesFichas runs the same two queries but returns only the ids.
    ''' </summary>
    Sub GetCompeticionesFichas_Cb(ByVal cb As ComboBox)
        Dim rs As ADODB.Recordset
        Dim sSql As String
        Dim sListas As String

        sListas = ""
        sSql = "SELECT * FROM Listas"
        sSql = sSql & " WHERE idTipoLista = 3"

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        Do While Not rs.EOF
            If sListas = "" Then
                sListas = Trim(rs.Fields("idLista").Value)
            Else
                sListas = sListas & "," & Trim(rs.Fields("idLista").Value)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        ' With no lists the second query would contain an empty IN (), so the method clears the
        ' control and returns first.
        If sListas = "" Then
            cb.Items.Clear()
            Exit Sub
        End If

        ' DISTINCT covers every selected column, not only LIT.idItem. Two active competitions
        ' sharing one idCompeUnico therefore both appear.
        sSql = "SELECT DISTINCT(LIT.idItem), COM.nbCompe, COM.idCompe, COM.idCompeUnico, COM.idCompeElvitra  FROM Listas_Items LIT, Competiciones COM"
        sSql = sSql & " WHERE idLista IN (" & sListas & ")"
        sSql = sSql & " AND COM.idCompeUnico = LIT.idItem"
        sSql = sSql & "   AND COM.idEstado = 0"
        sSql = sSql & "   ORDER BY nbCompe"

        cb.Items.Clear()
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        Do While Not rs.EOF
            cb.Items.Add(New ELista(Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompe").Value, Trim(rs.Fields("idCompeUnico").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns idTemporada for idCompe as trimmed text, or "" when the competition does not exist.
    ''' </summary>
    Function GetidTemporada(ByVal idCompe As Integer) As String
        Dim rs As ADODB.Recordset
        Dim sSql As String

        GetidTemporada = ""
        sSql = "SELECT idTemporada FROM Competiciones WHERE idCompe = " & Trim(idCompe)

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetidTemporada = Trim(rs.Fields("idTemporada").Value)
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Returns the trimmed coach name, or "" when idEntrenador has no row.
    ''' </summary>
    Function GetnbEntrenador(ByVal idEntrenador As Integer) As String
        Dim rs As ADODB.Recordset
        Dim sSql As String

        GetnbEntrenador = ""
        sSql = "SELECT nbEntrenador FROM Entrenadores"
        sSql = sSql & " WHERE idEntrenador = " & Trim(idEntrenador)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetnbEntrenador = Trim(rs.Fields("nbEntrenador").Value)
        End If
        rs.Close()
        rs = Nothing

        Exit Function
    End Function
    ''' <summary>
    ''' Returns the trimmed president name, or "" when idPresidente has no row.
    ''' </summary>
    Function GetnbPresidente(ByVal idPresidente As Integer) As String
        Dim rs As ADODB.Recordset
        Dim sSql As String

        GetnbPresidente = ""
        sSql = "SELECT nbPresidente FROM Presidentes"
        sSql = sSql & " WHERE idPresidente = " & Trim(idPresidente)

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetnbPresidente = Trim(rs.Fields("nbPresidente").Value)
        End If
        rs.Close()
        rs = Nothing
        Exit Function
    End Function
    ''' <summary>
    ''' Counts the squad rows with idEstado 0 whose idEquipoPlantilla and idCompe match. The count
    ''' comes back as text through Trim and is converted to Short on assignment.
    ''' </summary>
    Function GetNumeroJugadoresPlantilla(ByVal idEquipo As Integer, ByVal idCompe As Integer) As Short
        Dim rs As ADODB.Recordset
        Dim sSql As String

        GetNumeroJugadoresPlantilla = 0


        'Solo cogemos los que no son bajas definitivas
        '      DEBE COINCIDIR CON EL Proc_Import.GetJugadoresPlantillaFromElvitra
        sSql = "SELECT COUNT(*) FROM JugadoresTemporadas WHERE " &
               "idEstado = 0 AND idEquipoPlantilla = " & Trim(idEquipo) & " AND idCompe = " & Trim(idCompe)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        ' COUNT(*) always returns one row, so the EOF and NULL branches leave 0 in place. In
        ' practice the result is the count itself, 0 for an empty squad.
        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields(0).Value) Then
                GetNumeroJugadoresPlantilla = Trim(rs.Fields(0).Value)
            Else
                GetNumeroJugadoresPlantilla = 0
            End If
        End If
        rs.Close()
        rs = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the idCompe values of every active competition listed in a list of idTipoLista 3, as
    ''' a comma list. It returns "" when no such list exists. ListarNumJugadores depends on this
    ''' result.
    ''' </summary>
    Function GetListaCompeticionesFichas() As String
        Dim rs1 As ADODB.Recordset
        Dim sSql As String
        Dim szCad As String
        Dim sListas As String

        szCad = ""
        sListas = ""

        sSql = "SELECT * FROM Listas"
        sSql = sSql & " WHERE idTipoLista = 3"
        rs1 = New ADODB.Recordset
        rs1.Open(sSql, bdMySQL)

        Do While Not rs1.EOF
            If sListas = "" Then
                sListas = Trim(rs1("idLista").Value)
            Else
                sListas = sListas & "," & Trim(rs1("idLista").Value)
            End If
            rs1.MoveNext()
        Loop
        rs1.Close()
        rs1 = Nothing

        If sListas = "" Then
            GetListaCompeticionesFichas = ""
            Exit Function
        End If

        'obtengo las competiciones implicadas
        sSql = "SELECT DISTINCT(LIT.idItem), COM.nbCompe, COM.idCompe, COM.idCompeUnico, COM.idCompeElvitra  FROM Listas_Items LIT, Competiciones COM"
        sSql = sSql & " WHERE idLista IN (" & sListas & ")"
        sSql = sSql & " AND COM.idCompeUnico = LIT.idItem"
        sSql = sSql & "   AND COM.idEstado = 0"
        sSql = sSql & "   ORDER BY nbCompe"
        rs1 = New ADODB.Recordset
        rs1.Open(sSql, bdMySQL)

        Do While Not rs1.EOF
            If szCad = "" Then
                szCad = Trim(rs1("idCompe").Value)
            Else
                szCad = szCad & "," & Trim(rs1("idCompe").Value)
            End If
            rs1.MoveNext()
        Loop
        rs1.Close()
        rs1 = Nothing

        GetListaCompeticionesFichas = szCad

        Exit Function
    End Function
    ''' <summary>
    ''' Same list as GetTodosLosEquiposCompeticion but with no ORDER BY, so the order of the ids is
    ''' left to the database.
    ''' </summary>
    Function GetListaEquiposCompeticion(ByVal idCompe As Integer) As String
        Dim rs1 As ADODB.Recordset
        Dim sSql As String
        Dim szCad As String

        szCad = ""
        sSql = "SELECT idEquipo FROM EquiposTemporadas WHERE idCompe = " & Trim(idCompe)
        rs1 = New ADODB.Recordset
        rs1.Open(sSql, bdMySQL)

        Do While Not rs1.EOF
            If szCad = "" Then
                szCad = Trim(rs1("idEquipo").Value)
            Else
                szCad = szCad & "," & Trim(rs1("idEquipo").Value)
            End If
            rs1.MoveNext()
        Loop
        rs1.Close()
        rs1 = Nothing

        GetListaEquiposCompeticion = szCad

        Exit Function
    End Function

    ''' <summary>
    ''' Gets the competitions from GetListaCompeticionesFichas and returns early when there are
    ''' none. It then runs one GetNumeroJugadoresPlantilla query for each team and competition pair
    ''' found.
    ''' </summary>
    Sub ListarNumJugadores(ByVal dgvInfo As DataGridView, ByVal TipoMasMenos As Short, ByVal iNumero As Short)
        Dim rs1 As ADODB.Recordset
        Dim sListaCompeticionesFichas As String
        Dim iNumJugadores As Short

        'Obtengo las competiciones que hay que mirar
        sListaCompeticionesFichas = GetListaCompeticionesFichas()
        If sListaCompeticionesFichas = "" Then Exit Sub

        'Obtengo una lista de quipos, uno por cada competicion de la lista
        sql = "SELECT DISTINCT(EQT.idEquipo), EQT.idCompe, EQU.nbEquipo FROM EquiposTemporadas EQT, Equipos EQU"
        sql = sql & " WHERE EQT.idCompe IN(" & sListaCompeticionesFichas & ")"
        sql = sql & " AND EQT.idEquipo= EQU.idEquipo"
        rs1 = New ADODB.Recordset
        rs1.Open(sql, bdMySQL)
        Do While Not rs1.EOF
            iNumJugadores = GetNumeroJugadoresPlantilla(rs1.Fields("idEquipo").Value, rs1.Fields("idCompe").Value)
            rs1.MoveNext()
        Loop
        rs1.Close()
        rs1 = Nothing

        Exit Sub
    End Sub


    Function CheckIfExistePlantilla(ByVal idCompe As Integer, ByVal idEquipo As Integer) As Boolean
        Dim rs As ADODB.Recordset
        Dim sSql As String

        ' Counts every JugadoresTemporadas row for the team by idEquipo, with no idEstado filter.
        ' GetNumeroJugadoresPlantilla instead counts by idEquipoPlantilla with idEstado 0, so the
        ' two can disagree.
        sSql = "SELECT COUNT(idJugador) FROM JugadoresTemporadas WHERE idCompe = " & Trim(idCompe) &
               " AND  idEquipo = " & Trim(idEquipo)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            ' COUNT returns a single row, so True means at least one player row exists for that
            ' team and competition.
            If rs.Fields(0).Value = 0 Then
                CheckIfExistePlantilla = False
            Else
                CheckIfExistePlantilla = True
            End If
        Else
            CheckIfExistePlantilla = False
        End If
        rs.Close()
        rs = Nothing

    End Function
End Module

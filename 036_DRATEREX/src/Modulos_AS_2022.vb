' Gathers football competition data from downloaded XML files and an ODBC MySQL database and
' writes it into DataGridViews and into named text frames of the active document held by appRef.
' Calendar data fills a results grid and a next-matchday grid, and RellenarNbTv then adds TV names
' to the second one. Card data lives in the shared Tarjetas table of DsBaseTarjetas, so the order
' matters: CrearBaseTarjetas empties or builds it, LoadTarjetasF9 adds per-match bookings,
' LoadDatosF30 adds season totals and suspensions, and GetTextoTarjetas turns the table into a
' sentence. The routines that fill the template copy grid rows into frames named by a prefix plus
' a row index, so the template must hold one frame per row.
Imports Microsoft.VisualBasic.Strings
Imports System.Windows.Forms

Module Modulos_AS_2022

    ''' <summary>
    ''' Both grids are unbound first, so the refill never mixes with data from a previous
    ''' competition. On a failed download the sub returns with both grids empty and the text boxes
    ''' untouched. The parsed calendar is stored at slot indF1 of lista_Xml_F1, and the same index
    ''' is passed to every later step, so the caller must give an index the list can hold.
    ''' </summary>
    Public Sub AS_Descargar_Datos_Calendario(ByVal iCom As Integer, ByVal iTem As Integer, ByVal indF1 As Short, ByVal dgvRES As DataGridView,
                                             ByVal dgvPRO As DataGridView, ByVal txtJor As TextBox, ByVal txtProx As TextBox, ByVal lstLog As ListBox)
        'RECOGEMOS LA INFO PARA PONER EN LA ULTIMA JORNADA PUBLICADA(jornadaPRONOSTICO - 1) EL DATAGRID de RESULTADOS
        '   Y LA PRÓXIMA JORNADA (jornadaPRONOSTICO) EN EL DATAGRID DE pronostico 
        dgvRES.DataSource = Nothing
        dgvPRO.DataSource = Nothing
        Dim sXml As String
        ' The final three arguments are 0, 0 and True for the calendar. F9 calls put a match id in
        ' the first of these slots, and F30 calls put a team id in the second.
        sXml = OMO_Descargar_Fichero(lstLog, "F1", iCom, iTem, 0, 0, True)
        If Trim(sXml) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (F1) DE LA COMPETICIÓN " & Trim(iCom), MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        ' This replaces whatever was stored at indF1. Calendario_Comprobar_Jornada_Lista and both
        ' Rellenar_* calls below receive this same index.
        lista_Xml_F1(indF1) = Leer_Xml_F1(iCom, iTem, sXml, 56) 'paso a Ds el xml 
        'SEGUN EL JORNADA PRONOSTICO PONGO LA ULTIMA Y LA PRÓXIMA JORNADA A PUBLICAR
        Dim jornada As Short
        ' A value of -1 means no matchday was found, and the text boxes are then left as they are.
        jornada = Calendario_Comprobar_Jornada_Lista(indF1)
        ' Only fills the boxes when the user has not typed a matchday. A typed value is kept, and
        ' the next matchday is then whatever txtProx holds, or the one after it when txtProx is empty.
        If txtJor.Text = "" And jornada <> -1 Then
            'en AS_Default no es lo mismo la jornadaPro- 1 que la ultima publicada 
            txtJor.Text = Trim(jornada)
            txtProx.Text = Trim(jornada + 1)
        End If
        If txtProx.Text = "" Then
            ' Needs a number in txtJor at this point. Example: txtJor '12' with an empty txtProx
            ' gives '13'.
            txtProx.Text = Trim(CShort(txtJor.Text) + 1)
        End If
        '---------------------------------------------------
        ' CARGAR LA ULTIMA JORNADA EN EL DATAGRID DE RESULTADOS
        Rellenar_Resultados(dgvRES, txtJor.Text, 0, indF1) 'jornada actual
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvRES, False)
        '---------------------------------------------------
        '---------------------------------------------------
        'CARGAR LA JORNADAPRONOSTICO EN EL DATAGRID pro
        Rellenar_Proxima_Jornada(dgvPRO, txtProx.Text, 0, indF1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, False, 15)
        ' Reads the idPartido column and writes nbTV, so it can only run after the next-matchday
        ' grid has been filled.
        RellenarNbTv(dgvPRO)
    End Sub
    ''' <summary>
    ''' Looks up the TV channel name for every match in the grid with one ODBC query and writes it
    ''' into the nbTV column. The IN list holds one ? marker per row, and the parameters are added
    ''' in the same row order, because ODBC binds ? markers by position and not by name. Rows with
    ''' no match in the Calendario/Televisiones join keep their previous nbTV value.
    ''' </summary>
    Public Sub RellenarNbTv(ByVal dg1 As DataGridView)
        ' POR COMO FUNCIONA ESTA TELEVISION (TV) SI HAY ALGUN PARTIDO CON TLD
        '  EL PARTIDO NO CONTIENE EL NOMBRE DE LA TV, POR ESO LO BUSCAMOS EN EL DT_pronostico->TV
        Dim j As Short
        Dim lista As String
        Dim idsPartido As New List(Of String)
        lista = ""
        ' Example: three grid rows give lista '?,?,?' and three ids in idsPartido, in the same
        ' order.
        For j = 0 To dg1.Rows.Count - 1
            If lista = "" Then
                lista = "?"
            Else
                lista = lista & ",?"
            End If
            idsPartido.Add(Trim(dg1.Item("idPartido", j).Value))
        Next
        Dim sqltmp As String
        '---------------------------
        sqltmp = "SELECT CAL.idCalElvitra, CAL.idTV, TVS.nbTV FROM Calendario CAL, Televisiones TVS WHERE CAL.idCalElvitra IN(" & lista & ") AND CAL.idTV = TVS.idTV"
        Dim dtTv As New DataTable
        Try
            Dim adpTv As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            For Each idPartido As String In idsPartido
                ' Parameters.Count yields the labels @p0, @p1 and so on. Only their order matters
                ' to the ? markers.
                adpTv.SelectCommand.Parameters.AddWithValue("@p" & adpTv.SelectCommand.Parameters.Count, idPartido)
            Next
            adpTv.Fill(dtTv)
            adpTv.Dispose()
        Catch ex As Exception
            ' When the query fails, the SQL text is shown and the grid keeps its current TV names.
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        Dim i As Integer
        Dim nbTv As String
        ' Every result row is compared with every grid row by trimmed id. If a match id appears in
        ' two grid rows, both rows get the name.
        For i = 0 To dtTv.Rows.Count - 1
            For j = 0 To dg1.Rows.Count - 1
                If Trim(dg1.Item("idPartido", j).Value) = Trim(dtTv.Rows(i).Item("idCalElvitra")) Then
                    ' The value written to the grid is whatever GetAlias returns for this TV id
                    ' and its database name, not the raw nbTv column.
                    nbTv = GetAlias(16, dtTv.Rows(i).Item("idTV"), Trim(dtTv.Rows(i).Item("nbTv")), 56)
                    dg1.Item("nbTV", j).Value = Trim(nbTv)
                End If
            Next j
        Next i
        dtTv = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the card table for one matchday. CrearBaseTarjetas empties it first; then, for each
    ''' grid row whose ESTADO equals FullTime, the F9 file of that match is fetched by its idPartido
    ''' and its bookings are added. Rows in any other state, and downloads that return an empty
    ''' string, add nothing. Because the table is cleared here, calling this twice does not double
    ''' the counts.
    ''' </summary>
    Public Sub ObtenerTarjetasJornada(ByVal dgv1 As DataGridView, ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer, ByVal lstLog As ListBox)
        Call CrearBaseTarjetas() 'crea la base de tarjetas en el ds DsBaseTarjetas
        Dim j As Short
        For j = 0 To dgv1.Rows.Count - 1
            Dim idPartidoElvitra As Integer
            ' The idPartido cell is converted implicitly to Integer for the download call.
            idPartidoElvitra = dgv1.Item("idPartido", j).Value
            If dgv1.Item("ESTADO", j).Value = "FullTime" Then
                Dim sFic As String
                sFic = OMO_Descargar_Fichero(lstLog, "F9", idCompeElvitra, idSeasonElvitra, idPartidoElvitra, 0, True)
                If sFic <> "" Then
                    Call LoadTarjetasF9(sFic)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses one match file and adds each booking to the Tarjetas table, with one row per player
    ''' id. Team and player references are turned into numeric ids by removing every 't' or 'p', so
    ''' 't123' becomes '123'. A player's first card creates his row with every column zeroed; later
    ''' cards increment TAmarillas or TRoja on that row. PierdePartido is set to 1 only in the
    ''' new-row branch, and only when that card is red.
    ''' </summary>
    Public Sub LoadTarjetasF9(ByVal sFic As String)
        Dim xmlDoc As New System.Xml.XmlDocument
        Try
            xmlDoc.Load(sFic)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO " & sFic & " err: " & (ex.ToString), MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        Dim listaNodosEquipos, listaTarjetas As Xml.XmlNodeList
        Dim idEquipoXopta, idJugadorXopta, nbJugador As String
        Dim eq, tr As Integer
        ' Selects one TeamData node per team entry in the match, and their bookings are read in
        ' that order.
        listaNodosEquipos = xmlDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
        Dim dt As DataTable
        dt = DsBaseTarjetas.Tables("Tarjetas")
        Dim sTeam As String
        Dim searchExpression As String
        Dim rows() As DataRow
        Dim lTr, lTrTipo As String
        Dim nbEquipo As String
        For eq = 0 To listaNodosEquipos.Count - 1
            idEquipoXopta = Trim(listaNodosEquipos(eq).SelectSingleNode("@TeamRef").Value)
            idEquipoXopta = Replace(idEquipoXopta, "t", "")
            sTeam = ""
            ' nbEquipo is the team name stored on every row created for this team.
            nbEquipo = Sacar_Alias_Equipo_con_idElvitra(idEquipoXopta, "", 56, 1, sTeam)
            '--------------------
            'ahora buscamos las xTarjetas(normal y roja
            listaTarjetas = listaNodosEquipos(eq).SelectNodes("Booking")
            '------------------------
            For tr = 0 To listaTarjetas.Count - 1
                ' The outer Try keeps one bad booking from stopping the rest: the error is shown
                ' and the loop moves on to the next card.
                Try
                    Try
                        ' A booking without PlayerRef fails on .Value of Nothing. The Catch then
                        ' sets the id to '0', and the CInt test below uses that to skip the card.
                        idJugadorXopta = Trim(listaTarjetas(tr).SelectSingleNode("@PlayerRef").Value)
                        idJugadorXopta = Replace(idJugadorXopta, "p", "")
                        nbJugador = getnbJugador_usando_idElvitra(idJugadorXopta)
                    Catch ex As Exception
                        idJugadorXopta = "0"
                        nbJugador = ""
                    End Try
                    ' If the stripped id still contains non-digits, CInt throws, and the outer
                    ' Catch reports it and skips this card.
                    If CInt(idJugadorXopta) > 0 Then
                        Try
                            ' A missing Card or CardType attribute becomes an empty string. An
                            ' empty Card matches neither Case, so a new player row is still added,
                            ' with zero counts.
                            lTr = Trim(listaTarjetas(tr).SelectSingleNode("@Card").Value)
                        Catch ex As Exception
                            lTr = ""
                        End Try
                        Try
                            lTrTipo = Trim(listaTarjetas(tr).SelectSingleNode("@CardType").Value)
                        Catch ex As Exception
                            lTrTipo = ""
                        End Try
                        ' insertar o añadir la tarjeta en la base
                        searchExpression = " idJugador = " & Trim(idJugadorXopta)
                        ' The filter compares the Int32 column with the numeric id. Example: '
                        ' idJugador = 45' finds the row made by an earlier card of player 45 in
                        ' this or a previous match.
                        rows = dt.Select(searchExpression)
                        If rows.Count > 0 Then
                            'ya existe añadimos sumamos 1 al tipo de tarjeta
                            Select Case UCase(lTr)
                                Case "YELLOW"
                                    rows(0)("TAmarillas") = rows(0)("TAmarillas") + 1
                                Case "RED"
                                    rows(0)("TRoja") = rows(0)("TRoja") + 1
                                    Select Case lTrTipo
                                        Case "SecondYellow"
                                            rows(0)("TipoTRoja") = 1
                                        Case "StraightRed"
                                            rows(0)("TipoTRoja") = 0
                                        Case Else
                                            rows(0)("TipoTRoja") = 0
                                    End Select
                            End Select
                        Else
                            'no existe, lo creamos e insertamos la tarjeta
                            Dim row As DataRow = dt.NewRow()
                            ' Every column has to be zeroed first, because a new DataRow starts as
                            ' DBNull and the +1 below would otherwise have no number to add to.
                            InicializarRowDS(row)
                            row("idJugador") = idJugadorXopta
                            row("nbJugador") = nbJugador
                            row("idEquipo") = idEquipoXopta
                            row("nbEquipo") = nbEquipo
                            row("PierdePartido") = 0
                            'otra vez igual pero hay que sacar las tarjetas
                            Select Case UCase(lTr)
                                Case "YELLOW"
                                    row("TAmarillas") = row("TAmarillas") + 1
                                Case "RED"
                                    row("TRoja") = row("TRoja") + 1
                                    Select Case lTrTipo
                                        Case "SecondYellow"
                                            row("TipoTRoja") = 1
                                        Case "StraightRed"
                                            row("TipoTRoja") = 0
                                        Case Else
                                            row("TipoTRoja") = 0
                                    End Select
                                    row("PierdePartido") = 1
                            End Select
                            dt.Rows.Add(row)
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Next tr
        Next eq
        ' Writes the current table to an XML file after each match, replacing the previous copy.
        dt.WriteXml("c:\drasara\tarjetas.xml")
        dt = Nothing
    End Sub
    ''' <summary>
    ''' Returns the player's name for an id, or an empty string when no row matches or the query
    ''' fails. The id is bound to the single ? marker. If several rows match, only the first one is
    ''' used.
    ''' </summary>
    Public Function getnbJugador_usando_idElvitra(ByVal elvitra_player_id As Object) As String
        getnbJugador_usando_idElvitra = ""
        Dim sqltmp As String
        sqltmp = "SELECT nbJugador FROM Jugadores WHERE idDEporte IN (1,  101, 116) AND idJugadorElvitra = ?"
        Dim dt As New DataTable
        Try
            Dim adp As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            adp.SelectCommand.Parameters.AddWithValue("@idJugadorElvitra", Trim(elvitra_player_id))
            adp.Fill(dt)
            adp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dt.Rows.Count > 0 Then
            getnbJugador_usando_idElvitra = Trim(dt.Rows(0).Item("nbJugador"))
        End If
        dt = Nothing
    End Function
    ''' <summary>
    ''' If the dataset already holds a table named Tarjetas, that table is kept and its rows are
    ''' cleared, so counts from an earlier call do not carry over.
    ''' </summary>
    Public Sub CrearBaseTarjetas()
        ' Any exception is swallowed, so when creation fails the callers find no Tarjetas table.
        Try
            If DsBaseTarjetas.Tables.Contains("Tarjetas") Then
                DsBaseTarjetas.Tables("Tarjetas").Clear()
                Exit Sub
            End If
            ' Ids and counts are Int32, so DataTable.Select compares them numerically and the
            ' increments in LoadTarjetasF9 add numbers.
            Dim dt As New DataTable("Tarjetas")
            dt.Columns.Add("idEquipo", Type.GetType("System.Int32"))
            dt.Columns.Add("nbEquipo", Type.GetType("System.String"))
            dt.Columns.Add("nbJugador", Type.GetType("System.String"))
            dt.Columns.Add("idJugador", Type.GetType("System.Int32"))
            dt.Columns.Add("TRoja", Type.GetType("System.Int32"))
            dt.Columns.Add("TipoTRoja", Type.GetType("System.Int32"))
            dt.Columns.Add("TAmarillas", Type.GetType("System.Int32"))
            ' Only LoadDatosF30 fills the Total* columns, from season files; loading per match
            ' leaves them at 0.
            dt.Columns.Add("TotalRojas", Type.GetType("System.Int32"))
            dt.Columns.Add("TotalAmarillas", Type.GetType("System.Int32"))
            dt.Columns.Add("TotalRojas2Amarillas", Type.GetType("System.Int32"))
            dt.Columns.Add("PierdePartido", Type.GetType("System.Int32"))
            DsBaseTarjetas.Tables.Add(dt)
            dt = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets every String column to an empty string and every other column to 0. This matches the
    ''' Tarjetas schema, where all columns that are not text are Int32. The test compares the full
    ''' type name, so only System.String counts as text.
    ''' </summary>
    Public Sub InicializarRowDS(ByVal wRow As DataRow)
        Dim i As Short
        For i = 0 To wRow.Table.Columns.Count - 1
            If wRow.Table.Columns(i).DataType.ToString = "System.String" Then
                wRow.Item(i) = ""
            Else
                wRow.Item(i) = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each match row, downloads the season statistics file of the home team (idLoc) and then
    ''' of the away team (idVis), and merges each into the card table and the scorers grid.
    ''' LoadDatosF30 assigns totals rather than adding them, so a team that appears in several rows
    ''' gives the same result each time it is fetched again.
    ''' </summary>
    Public Sub ObtenerDatosF30(ByVal dgv1 As DataGridView, ByVal dgvrkg As DataGridView, ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer, ByVal lstLog As ListBox)
        'BUCAR DE LOS PARTIDOS LÑOS GOLEADORES Y LAS YT Y RT
        'BUSCAMOS LAS TARJETAS DE CADA PARTIDO 
        'tambien los goles por tipo para los goleadores F30
        Dim j As Short
        For j = 0 To dgv1.Rows.Count - 1
            Dim idLocalElvitra, idVisitanteElvitra As Integer
            idLocalElvitra = dgv1.Item("idLoc", j).Value
            ' The folder depends only on competition and season, so the same folder is ensured on
            ' every pass.
            Crear_Directorios("", "c:\drasara\elvitra\xml\" & Trim(idCompeElvitra) & "\" & Trim(idSeasonElvitra))
            Dim sFic As String
            'Descargar fichero f30 partido local
            sFic = OMO_Descargar_Fichero(lstLog, "F30", idCompeElvitra, idSeasonElvitra, 0, idLocalElvitra, True)
            If sFic <> "" Then
                Call LoadDatosF30(sFic, dgvrkg)
            End If
            'Descargar fichero f30 partido visitante
            idVisitanteElvitra = dgv1.Item("idVis", j).Value
            sFic = OMO_Descargar_Fichero(lstLog, "F30", idCompeElvitra, idSeasonElvitra, 0, idVisitanteElvitra, True)
            If sFic <> "" Then
                Call LoadDatosF30(sFic, dgvrkg)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills puestoAS from TOT and writes a dash for every row whose TOT equals the row just above.
    ''' The grid must already be sorted by TOT so that equal values are next to each other. Example:
    ''' TOT 7,7,5,5,5,3 gives 7,-,5,-,-,3. Because ult starts at -1, the first row shows its own
    ''' value unless its TOT is -1.
    ''' </summary>
    Public Sub OrdenarRankingConCaracteresAS(ByVal dgv1 As DataGridView)
        Dim i As Short
        Dim ult As Integer
        ult = -1
        For i = 0 To dgv1.Rows.Count - 1
            If CInt(dgv1.Item("TOT", i).Value) = ult Then
                dgv1.Item("puestoAS", i).Value = "-"
            Else
                ult = dgv1.Item("TOT", i).Value
                dgv1.Item("puestoAS", i).Value = Trim(dgv1.Item("TOT", i).Value)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads one season statistics file and uses each Player node twice. First it updates that
    ''' player's Tarjetas row, if LoadTarjetasF9 created one, with season card totals. Then it
    ''' updates any scorers grid row with the same idJugador with goal counts by type. Players with
    ''' no Tarjetas row still feed the goal columns.
    ''' </summary>
    Public Sub LoadDatosF30(ByVal sFic As String, ByVal dgvRkg As DataGridView)
        Dim xmlDoc As New System.Xml.XmlDocument
        Try
            xmlDoc.Load(sFic)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO " & sFic & " err: " & (ex.ToString), MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        Dim listaJugadoresF30, listadoTarjetas As Xml.XmlNodeList
        Dim idJugador As String
        Dim jug As Integer
        Dim des As Integer
        Dim lRop As Integer
        Dim dt As DataTable
        dt = DsBaseTarjetas.Tables("Tarjetas")
        Dim searchExpression As String
        Dim rows() As DataRow
        Dim ltr As String
        dt.WriteXml("c:\drasara\tarjetas.xml")
        listaJugadoresF30 = xmlDoc.SelectNodes("SeasonStatistics/Team/Player")
        For jug = 0 To listaJugadoresF30.Count - 1
            ' player_id is used without removing any letter, so it must already be numeric for the
            ' Select filter below.
            idJugador = Trim(listaJugadoresF30(jug).SelectSingleNode("@player_id").Value)
            searchExpression = "idJugador = " & Trim(idJugador)
            rows = dt.Select(searchExpression)
            If rows.Count > 0 Then
                listadoTarjetas = listaJugadoresF30(jug).SelectNodes("Stat")
                For lRop = 0 To listadoTarjetas.Count - 1
                    ltr = Trim(listadoTarjetas(lRop).SelectSingleNode("@name").Value)
                    Select Case ltr
                        Case "Yellow Cards"
                            ' InnerText is a string, and the Int32 column converts it when it is
                            ' assigned.
                            rows(0)("TotalAmarillas") = Trim(listadoTarjetas(lRop).InnerText)
                        Case "Total Red Cards"
                            rows(0)("TotalRojas") = Trim(listadoTarjetas(lRop).InnerText)
                        Case "Red Cards - 2nd Yellow"
                            rows(0)("TotalRojas2Amarillas") = Trim(listadoTarjetas(lRop).InnerText)
                    End Select
                Next lRop
                ' A suspension by accumulation is checked only when the match itself did not
                ' already cause one. Example: 10 season yellows give 10 Mod 5 = 0, so
                ' PierdePartido becomes 1; 7 yellows give 2 and leave it at 0. The > 0 test is
                ' needed because 0 Mod 5 is also 0.
                If rows(0)("PierdePartido") = 0 Then
                    If rows(0)("TotalAmarillas") > 0 And rows(0)("TotalAmarillas") Mod 5 = 0 Then        'las divisible por 5
                        rows(0)("PierdePartido") = 1
                    End If
                End If
            End If
            rows = Nothing
            'para los goles
            For des = 0 To dgvRkg.Rows.Count - 1
                ' All three goal columns are reset to 0 before reading, so a stat missing from the
                ' file shows 0 rather than an older value.
                If Trim(dgvRkg.Item("idJugador", des).Value) = Trim(idJugador) Then
                    dgvRkg.Item("DER", des).Value = 0
                    dgvRkg.Item("IZQ", des).Value = 0
                    dgvRkg.Item("CAB", des).Value = 0
                    listadoTarjetas = listaJugadoresF30(jug).SelectNodes("Stat")
                    For lRop = 0 To listadoTarjetas.Count - 1
                        ltr = Trim(listadoTarjetas(lRop).SelectSingleNode("@name").Value)
                        Select Case ltr
                            Case "Headed Goals"
                                ' CInt throws on non-numeric text, and there is no Try here, so
                                ' such an exception reaches the caller.
                                dgvRkg.Item("CAB", des).Value = CInt(Trim(listadoTarjetas(lRop).InnerText))
                            Case "Left Foot Goals"
                                dgvRkg.Item("IZQ", des).Value = CInt(Trim(listadoTarjetas(lRop).InnerText))
                            Case "Right Foot Goals"
                                dgvRkg.Item("DER", des).Value = CInt(Trim(listadoTarjetas(lRop).InnerText))
                        End Select
                    Next lRop
                    listadoTarjetas = Nothing
                End If
            Next des
        Next jug
    End Sub
    ''' <summary>
    ''' Builds a sentence such as 'Roja: A y B (X), C (Y). Amarilla: D (Z)' from the Tarjetas table.
    ''' For each section it first collects team names in row order, then selects each team's players
    ''' sorted by name. The players are joined with commas and a final ' y ', and each team group
    ''' closes with the team in parentheses and a comma. The trailing comma is cut off at the end of
    ''' each section.
    ''' </summary>
    Public Function GetTextoTarjetas() As String
        Dim dt As DataTable
        dt = DsBaseTarjetas.Tables("Tarjetas")
        Dim sortExpression, searchExpression As String
        Dim rows() As DataRow
        Dim lista As String
        Dim i As Short
        Dim sEquipoActual As String
        '-----------------------------------
        lista = ""
        searchExpression = "TRoja > 0"
        rows = dt.Select(searchExpression)
        sEquipoActual = ""
        ' A new team entry starts only when the team differs from the previous row's team, which
        ' relies on each team's rows being next to each other, as LoadTarjetasF9 adds them team by
        ' team.
        For i = 0 To UBound(rows)
            If sEquipoActual <> Trim(rows(i)("nbEquipo")) Then
                sEquipoActual = Trim(rows(i)("nbEquipo"))
                If lista = "" Then
                    lista = Trim(rows(i)("nbEquipo"))
                Else
                    lista = lista & "," & Trim(rows(i)("nbEquipo"))
                End If
            End If
        Next
        Dim listaEquipos
        ' With no matching rows, lista stays empty and Split gives one empty name, whose query
        ' then finds no players.
        listaEquipos = Split(lista, ",")
        Dim sTarjetas As String
        sTarjetas = "Roja:"
        For i = 0 To UBound(listaEquipos)
            ' Quotes in a team name are doubled so the filter string stays valid, e.g. O'X becomes
            ' 'O''X'.
            searchExpression = "nbEquipo = '" & Replace(listaEquipos(i), "'", "''") & "' AND TRoja > 0"
            sortExpression = "nbJugador"
            rows = DsBaseTarjetas.Tables("Tarjetas").Select(searchExpression, sortExpression)
            If rows.Count > 0 Then
                Dim j As Integer
                ' Example with players A, B, C: j=0 adds ' A,', j=1 adds ' B y', and j=2 adds ' C
                ' (Team), ', giving ' A, B y C (Team), '.
                For j = 0 To rows.Count - 1
                    sTarjetas = sTarjetas & " " & rows(j)("nbjugador")
                    If j = rows.Count - 1 Then
                        sTarjetas = sTarjetas & " (" & rows(j)("nbEquipo") & "), "
                    Else
                        If j + 1 = rows.Count - 1 Then
                            sTarjetas = sTarjetas & " y"
                        Else
                            sTarjetas = sTarjetas & ","
                        End If
                    End If
                Next
            End If
        Next i
        ' Trim removes the final space and Mid drops the last character, which is the trailing
        ' comma. With no red cards the text is only 'Roja:', so the colon is dropped instead and
        ' 'Roja' remains.
        sTarjetas = Mid(Trim(sTarjetas), 1, Len(Trim(sTarjetas)) - 1)
        '-----------------------------------
        'vemos ahora las amarillas (menos la que castiga) 
        searchExpression = "TRoja = 0 AND TAmarillas > 0"
        rows = dt.Select(searchExpression)
        Dim sTa As String
        sTa = "Amarilla:"
        lista = ""
        sEquipoActual = ""
        For i = 0 To UBound(rows)
            If sEquipoActual <> Trim(rows(i)("nbEquipo")) Then
                sEquipoActual = Trim(rows(i)("nbEquipo"))
                If lista = "" Then
                    lista = Trim(rows(i)("nbEquipo"))
                Else
                    lista = lista & "," & Trim(rows(i)("nbEquipo"))
                End If
            End If
        Next
        listaEquipos = Split(lista, ",")
        For i = 0 To UBound(listaEquipos)
            searchExpression = "nbEquipo = '" & Replace(listaEquipos(i), "'", "''") & "' AND TRoja = 0 AND PierdePartido = 1"
            sortExpression = "nbEquipo"
            rows = DsBaseTarjetas.Tables("Tarjetas").Select(searchExpression, sortExpression)
            If rows.Count > 0 Then  'los que están con la 5ª amarilla y falla el prox partido
                Dim j As Integer
                For j = 0 To rows.Count - 1
                    sTa = sTa & " " & rows(j)("nbjugador")
                    If j = rows.Count - 1 Then
                        sTa = sTa & " (" & rows(j)("nbEquipo") & "), "
                    Else
                        If j + 1 = rows.Count - 1 Then
                            sTa = sTa & " y"
                        Else
                            sTa = sTa & ","
                        End If
                    End If
                Next
            End If
        Next i
        sTa = Mid(Trim(sTa), 1, Len(Trim(sTa)) - 1)
        ' Both sections are joined with '. ', e.g. 'Roja: A (X). Amarilla: B y C (Y)'.
        GetTextoTarjetas = sTarjetas & ". " & sTa
    End Function
    ''' <summary>
    ''' Sets the shared variables sFicheroOri, sFicheroFin and sFicheroDes for one graphic and
    ''' copies the template into the temporary folder for the sport. The ? in
    ''' DIR_AS_PLANTILLAS_TEMPORALES is replaced by the sport, so 'x\?\' with sport 'futbol' becomes
    ''' 'x\futbol\'. Returns False when the template is missing and cannot be downloaded, or when
    ''' the copy fails. With bActPlantilla True, a failed download only shows a warning, and the
    ''' existing file is still copied.
    ''' </summary>
    Public Function AS_Preparar_Ficheros(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal sDeporte As String, ByVal bActPlantilla As Boolean)
        'nota en esta funcion en podemos cambiar la version de la plantilla, si pone true, descarga la ultima version
        'en las demás devuelve false
        'copiamos las variables globales para no modificar toda la dll que se utiliza tambien para asbalonmano
        Dim sdeporteSub As String = sDeporte & "\"
        Dim sDirPlantillasTem As String
        sDirPlantillasTem = Replace(DIR_AS_PLANTILLAS_TEMPORALES, "?", sDeporte)

        Crear_Directorios("c:", sDirPlantillasTem)  ' comprobar que existe el directorio para las plantillas temporales
        ' These three module-level paths are shared with the rest of the program. sFicheroFin
        ' names the output file under the graphics folder on drive C.
        sFicheroOri = Unidad_Servidor & DIR_AS_PLANTILLAS_ORIGINALES & sFicPlantilla & ".ai"
        sFicheroFin = "C:" & DIR_AS_GRAFICOS & sFicFinal
        sFicheroDes = "C:" & sDirPlantillasTem & sFicPlantilla & ".ai"

        If bActPlantilla = True Then 'para que actualice siempre solo en los graficos que no cambian (sumario y calendario grande)
            'en el caso de los graficos pequeños(pronosticos y calendario(ya que cambian los horarios))
            'no descarga de servidor
            If DescargarPlantillaGrafico(sFicheroOri) = False Then
                MsgBox("NO SE HA PODIDO DESCARGAR LA PLANTILLA DE INTERNET " & " PARA ESTE GRÁFICO " & " Y NO SE HA ACTUALIZADO" & vbCr & vbCr & sFicheroOri, MsgBoxStyle.Critical, "")
            End If
        Else
            'si no existe en local o server entonces la descarga
            If My.Computer.FileSystem.FileExists(sFicheroOri) = False Then
                If DescargarPlantillaGrafico(sFicheroOri) = False Then
                    MsgBox("NO ENCUENTRA LA PLANTILLA PARA ESTE GRÁFICO " & " Y NO SE HA PODIDO DESCARGAR DE INTERNET" & vbCr & vbCr & sFicheroOri, MsgBoxStyle.Critical, "")
                    AS_Preparar_Ficheros = False
                    Exit Function
                End If
            End If
        End If
        ' True is set before the copy so that a successful copy returns it, and the Catch returns
        ' False instead.
        AS_Preparar_Ficheros = True
        Try
            FileCopy(sFicheroOri, sFicheroDes)
        Catch ex As Exception
            MsgBox("No se ha podido copiar el archivo " & _
                   sFicheroOri & " a " & sFicheroDes & ". Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the matchday header, then four frames per grid row: PARTIDO_i, PROX_JORNADA_DIA_i,
    ''' PROX_JORNADA_HORA_i and PROX_JORNADA_TV_i, with i counting from 0. Example: sJornada '13'
    ''' and sFecha 'x' give '13ª Jornada' and '(x)'. If the template lacks a frame for some row, the
    ''' exception stops the loop there and the later rows are left unwritten.
    ''' </summary>
    Public Sub As_Rellenar_Siguiente_Jornada_Textos(ByVal dgv As DataGridView, ByVal sJornada As String, ByVal sFecha As String)
        Dim nres As Integer
        Dim i As Integer
        Dim sTexto As String
        Dim sObjeto As String
        sObjeto = "PROX_JORNADA_NUM"
        sTexto = sJornada & "ª Jornada"
        ' Frames are looked up by name in the active document. A missing header frame throws here,
        ' outside the Try, and the exception reaches the caller.
        appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto
        sObjeto = "PROX_JORNADA_FECHA"
        sTexto = "(" & sFecha & ")"
        appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto

        ' RowCount - 1 is the last row index, so with an empty grid the loop does not run.
        nres = dgv.RowCount - 1
        Try
            For i = 0 To nres
                sTexto = Trim(dgv.Item("PARTIDO", i).Value)
                ' Tightens the team separator from ' - ' to '-', so 'A - B' becomes 'A-B'.
                sTexto = Replace(sTexto, " - ", "-")
                sObjeto = "PARTIDO_" & Trim(i)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = Trim(sTexto)

                sObjeto = "PROX_JORNADA_DIA_" & Trim(i)
                sTexto = Trim(dgv.Item("FECHA", i).Value)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto

                sObjeto = "PROX_JORNADA_HORA_" & Trim(i)
                sTexto = Trim(dgv.Item("HORA", i).Value)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto

                sObjeto = "PROX_JORNADA_TV_" & Trim(i)
                sTexto = Trim(dgv.Item("nbTV", i).Value)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' For each row of the current grid, writes the home team, the away team and the sign; for each
    ''' row of the next grid, writes only the two team names. Frames are suffixed 0 to n-1. The two
    ''' parts have separate Try blocks, so a missing frame in the first part still lets the second
    ''' part run.
    ''' </summary>
    Public Sub AS_Rellenar_Quiniela(ByVal dgv_Qui_Act As DataGridView, ByVal dgv_Qui_Pro As DataGridView)
        'rellenar quiniela de actuales
        'el numero de resultados puede ser distinto para cada comp, 10 eq en CDR, 11 en ESP, etc
        Dim nPartidos As Integer
        nPartidos = dgv_Qui_Act.RowCount - 1
        Dim sTexto As String
        Dim sObjeto As String
        Dim i As Integer
        Try
            For i = 0 To nPartidos
                ' Appending an empty string turns an empty cell value into '' before Trim.
                sTexto = Trim(dgv_Qui_Act.Item("nbEqL", i).Value & "")
                sObjeto = "QUI_ACT_EQU_L_" & Trim(i)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = Trim(sTexto)
                sTexto = Trim(dgv_Qui_Act.Item("nbEqV", i).Value & "")
                sObjeto = "QUI_ACT_EQU_V_" & Trim(i)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = Trim(sTexto)
                sTexto = Trim(dgv_Qui_Act.Item("Signo", i).Value & "")
                sObjeto = "QUI_ACT_SIG_" & Trim(i)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = Trim(sTexto)
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        'rellenar quiniela de proxima
        'el numero de resultados puede ser distinto para cada comp, 10 eq en CDR, 11 en ESP, etc
        nPartidos = dgv_Qui_Pro.RowCount - 1
        Try
            For i = 0 To nPartidos
                sTexto = Trim(dgv_Qui_Pro.Item("nbEqL", i).Value & "")
                sObjeto = "QUI_PRO_EQU_L_" & Trim(i)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = Trim(sTexto)
                sTexto = Trim(dgv_Qui_Pro.Item("nbEqV", i).Value & "")
                sObjeto = "QUI_PRO_EQU_V_" & Trim(i)
                appRef.ActiveDocument.TextFrames(sObjeto).contents = Trim(sTexto)
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns through the ByRef strings the goal total of one matchday and the matchdays with the
    ''' most and the fewest goals in the season, each with its total. A match's goals are its
    ''' first-half plus second-half goals. From each ordered list the function takes every leading
    ''' row tied with the first row. The result is True even when a query fails: it exits early, and
    ''' the ByRef arguments not yet set keep their incoming values.
    ''' </summary>
    Public Function As_SacarGolesJornada_Max_Min(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer, _
                                       ByVal Jornada As Integer, ByRef GolesJonada As String, _
                                       ByRef JorMaxGoles As String, ByRef MaxGoles As String, _
                                       ByRef JorMinGoles As String, ByRef MinGoles As String) As Boolean

        'FUNCION PARA SACAR LOS GOLES DE LA JORNADA Y LA JORNADA CON MAX Y MENOS GOLES
        As_SacarGolesJornada_Max_Min = True

        ' golesJornada
        Dim sqltmp As String
        ' IFNULL turns the SUM over no rows into 0, so a matchday with no matches gives '0' rather
        ' than NULL.
        sqltmp = "SELECT IFNULL(SUM(GolesMarcados_1P+GolesMarcados_2P),0) AS goles  FROM PartidosFutbol "
        sqltmp = sqltmp & " WHERE idCompeElvitra  = " & Trim(idCompeElvitra) & _
                "  AND idSeasonElvitra = " & Trim(idSeasonElvitra) & " and Jornada = " & Trim(Jornada)
        Dim dt As New DataTable
        Try
            Dim adp As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            adp.Fill(dt)
            adp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dt.Rows.Count > 0 Then
            GolesJonada = dt.Rows(0).Item("goles")
        Else
            GolesJonada = "0"
        End If
        dt = Nothing
        ' gol_max y gol_min
        sqltmp = "SELECT IFNULL(SUM(GolesMarcados_1P+GolesMarcados_2P),0) AS goles, Jornada FROM PartidosFutbol "
        sqltmp = sqltmp & " WHERE idCompeElvitra  = " & Trim(idCompeElvitra) & _
                "  AND idSeasonElvitra = " & Trim(idSeasonElvitra)
        sqltmp = sqltmp & " GROUP BY Jornada ORDER BY goles DESC"
        Dim i, gol_max, gol_min As Integer
        Dim j As Integer
        gol_max = -1
        gol_min = -1
        '--------------------
        Dim jorStr, jorEnd As String
        jorStr = ""
        jorEnd = ""
        '--------------------
        dt = New DataTable
        Try
            Dim adp As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            adp.Fill(dt)
            adp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' Example: sums 30, 30, 28 give gol_max 30 and jorStr '5ª,9ª', using the matchdays of the
        ' first two rows. The loop stops at the first lower sum.
        For i = 0 To dt.Rows.Count - 1
            If gol_max = -1 Then
                gol_max = dt.Rows(i).Item("goles")
                jorStr = Trim(dt.Rows(i).Item("Jornada")) & "ª"
            Else
                If gol_max = dt.Rows(i).Item("goles") Then
                    jorStr = jorStr & "," & Trim(dt.Rows(i).Item("Jornada")) & "ª"
                Else
                    Exit For
                End If
            End If
        Next i
        dt = Nothing
        'ahora quitamos las ',' y ponemos ' y ' hacer con funcion split()
        Dim jor_as() As String
        ' Example: '5ª,9ª,12ª' becomes '5ª, 9ª y 12ª'. After the For, j equals UBound, so the last
        ' part is appended after ' y '. A single part is used as it is. With no matches at all the
        ' text is empty and MaxGoles comes out as '-1'.
        jor_as = Split(jorStr, ",")
        jorStr = ""
        If UBound(jor_as) > 0 Then
            For j = 0 To UBound(jor_as) - 1
                If jorStr = "" Then
                    jorStr = Trim(jor_as(j))
                Else
                    jorStr = jorStr & ", " & Trim(jor_as(j))
                End If
            Next
            jorStr = jorStr & " y " & Trim(jor_as(j))
        Else
            jorStr = Trim(jor_as(0))
        End If
        JorMaxGoles = jorStr
        ' gol_max is an Integer, and assigning it to the ByRef string converts it, e.g. 30 becomes
        ' '30'.
        MaxGoles = gol_max
        'gol_min
        '-----------------------------------------------------------------------------------------------
        sqltmp = "SELECT IFNULL(SUM(GolesMarcados_1P+GolesMarcados_2P),0) AS goles, Jornada FROM PartidosFutbol "
        sqltmp = sqltmp & " WHERE idCompeElvitra  = " & Trim(idCompeElvitra) & _
                "  AND idSeasonElvitra = " & Trim(idSeasonElvitra)
        sqltmp = sqltmp & " GROUP BY Jornada ORDER BY goles ASC"

        dt = New DataTable
        Try
            Dim adp As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            adp.Fill(dt)
            adp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' Same tie rule on the ascending list, so every matchday sharing the lowest total is
        ' listed.
        For i = 0 To dt.Rows.Count - 1
            If gol_min = -1 Then
                gol_min = dt.Rows(i).Item("goles")
                jorEnd = Trim(dt.Rows(i).Item("Jornada")) & "ª"
            Else
                If gol_min = dt.Rows(i).Item("goles") Then
                    jorEnd = jorEnd & "," & Trim(dt.Rows(i).Item("Jornada")) & "ª"
                Else
                    Exit For
                End If
            End If
        Next i
        dt = Nothing
        'ahora quitamos las ',' y ponemos ' y ' hacer con funcion split()
        jor_as = Split(jorEnd, ",")
        jorEnd = ""
        If UBound(jor_as) > 0 Then
            For j = 0 To UBound(jor_as) - 1
                If jorEnd = "" Then
                    jorEnd = Trim(jor_as(j))
                Else
                    jorEnd = jorEnd & ", " & Trim(jor_as(j))
                End If
            Next
            jorEnd = jorEnd & " y " & Trim(jor_as(j))
        Else
            jorEnd = Trim(jor_as(0))
        End If
        JorMinGoles = jorEnd
        MinGoles = gol_min
    End Function
    ''' <summary>
    ''' Writes the scorers grid into two text columns of the template. Each frame holds one value
    ''' per row, separated by Chr(13). The first column takes the odd extra row, so 9 rows give 5
    ''' and 4. From 114 rows upward, only the first 57 + 57 rows are printed. Afterwards the rules
    ''' below the first column's last filled row are hidden and the vertical lines are shortened to
    ''' match.
    ''' </summary>
    Public Sub AS_RellenarGoleadores(ByVal dgv1 As DataGridView)
        Try
            Dim i As Integer
            Dim nRes As Integer
            nRes = dgv1.RowCount
            Dim nColumn1, nColumn2 As Integer
            If nRes >= 114 Then
                nColumn1 = 57
                nColumn2 = 57
            Else
                nColumn1 = nRes \ 2 + nRes Mod 2
                nColumn2 = nRes \ 2
            End If
            '-----------------------------------
            Dim sObjeto As String
            Dim puestoAs, jugador, gol_oro, gol_cab, gol_izq, gol_der As String
            puestoAs = ""
            jugador = ""
            gol_oro = ""
            gol_cab = ""
            gol_izq = ""
            gol_der = ""
            ' A separator is added only when the text built so far is not empty, which avoids a
            ' leading line break.
            For i = 0 To nColumn1 - 1
                If jugador = "" Then
                    jugador = Trim(dgv1.Item("JUG", i).Value)
                Else
                    jugador = jugador & Chr(13) & Trim(dgv1.Item("JUG", i).Value)
                End If
                If puestoAs = "" Then
                    puestoAs = Trim(dgv1.Item("puestoAS", i).Value)
                Else
                    puestoAs = puestoAs & Chr(13) & Trim(dgv1.Item("puestoAs", i).Value)
                End If
                If gol_oro = "" Then
                    ' The PEN column feeds the frame suffixed PEN through gol_oro.
                    gol_oro = Trim(dgv1.Item("PEN", i).Value)
                Else
                    gol_oro = gol_oro & Chr(13) & Trim(dgv1.Item("PEN", i).Value)
                End If
                If gol_cab = "" Then
                    gol_cab = Trim(dgv1.Item("CAB", i).Value)
                Else
                    gol_cab = gol_cab & Chr(13) & Trim(dgv1.Item("CAB", i).Value)
                End If
                If gol_der = "" Then
                    gol_der = Trim(dgv1.Item("DER", i).Value)
                Else
                    gol_der = gol_der & Chr(13) & Trim(dgv1.Item("DER", i).Value)
                End If
                If gol_izq = "" Then
                    gol_izq = Trim(dgv1.Item("IZQ", i).Value)
                Else
                    gol_izq = gol_izq & Chr(13) & Trim(dgv1.Item("IZQ", i).Value)
                End If
            Next i
            '-----------------------------------
            'primera columna
            sObjeto = "GOL_NUM_GOLES_1"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = puestoAs
            '-----------------------------------
            sObjeto = "GOL_JUGADOR_1"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = jugador
            '-----------------------------------
            sObjeto = "GOL_GOLES_PEN_1"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_oro
            '-----------------------------------
            sObjeto = "GOL_GOLES_CAB_1"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_cab
            '-----------------------------------
            sObjeto = "GOL_GOLES_PI_1"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_izq
            '-----------------------------------
            sObjeto = "GOL_GOLES_PD_1"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_der
            '-----------------------------------
            '-----------------------------------
            'segunda columna
            puestoAs = ""
            jugador = ""
            gol_oro = ""
            gol_cab = ""
            gol_izq = ""
            gol_der = ""
            ' Starts at the row after the first column's last row. With 9 rows it covers indexes 5
            ' to 8.
            For i = nColumn1 To nColumn1 + nColumn2 - 1
                If jugador = "" Then
                    jugador = Trim(dgv1.Item("JUG", i).Value)
                Else
                    jugador = jugador & Chr(13) & Trim(dgv1.Item("JUG", i).Value)
                End If
                If puestoAs = "" Then
                    puestoAs = Trim(dgv1.Item("puestoAS", i).Value)
                Else
                    puestoAs = puestoAs & Chr(13) & Trim(dgv1.Item("puestoAS", i).Value)
                End If
                If gol_oro = "" Then
                    gol_oro = Trim(dgv1.Item("PEN", i).Value)
                Else
                    gol_oro = gol_oro & Chr(13) & Trim(dgv1.Item("PEN", i).Value)
                End If
                If gol_cab = "" Then
                    gol_cab = Trim(dgv1.Item("CAB", i).Value)
                Else
                    gol_cab = gol_cab & Chr(13) & Trim(dgv1.Item("CAB", i).Value)
                End If
                If gol_der = "" Then
                    gol_der = Trim(dgv1.Item("DER", i).Value)
                Else
                    gol_der = gol_der & Chr(13) & Trim(dgv1.Item("DER", i).Value)
                End If
                If gol_izq = "" Then
                    gol_izq = Trim(dgv1.Item("IZQ", i).Value)
                Else
                    gol_izq = gol_izq & Chr(13) & Trim(dgv1.Item("IZQ", i).Value)
                End If
            Next i
            '-----------------------------------
            sObjeto = "GOL_NUM_GOLES_2"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = puestoAs
            '-----------------------------------
            sObjeto = "GOL_JUGADOR_2"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = jugador
            '-----------------------------------
            sObjeto = "GOL_GOLES_PEN_2"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_oro
            '-----------------------------------
            sObjeto = "GOL_GOLES_CAB_2"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_cab
            '-----------------------------------
            sObjeto = "GOL_GOLES_PI_2"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_izq
            '-----------------------------------
            sObjeto = "GOL_GOLES_PD_2"
            appRef.ActiveDocument.TextFrames(sObjeto).contents = gol_der
            '-----------------------------------
            Call Goleadores_Quitar_Acortar_Lineas(nColumn1 + 1, 57)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Fills a crosstable of results. Team labels come from column 1 and go to EQU_H_n and EQU_V_n,
    ''' with n counting from 1. The cell at row i, column j goes to CUADRO_RES_{i+1}_{j-1}, so each
    ''' grid column from 2 onward holds one opponent; e.g. row 0, column 3 goes to CUADRO_RES_1_2.
    ''' The grid needs as many result columns as rows. The diagonal, where a team would meet itself,
    ''' is skipped.
    ''' </summary>
    Public Sub AS_Rellenar_Cuadro(ByVal dgv As DataGridView)
        Dim sTexto As String
        Dim sObjeto As String
        '---------------------------------------------------------------
        'Rellenar las siglas locales y visitantes
        Dim i As Integer
        Dim j As Integer
        For i = 0 To dgv.RowCount - 1
            sObjeto = "EQU_H_" & Trim(i + 1)
            ' Both the H and the V label are read from column 1.
            sTexto = dgv.Item(1, i).Value
            appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto
            sObjeto = "EQU_V_" & Trim(i + 1)
            sTexto = dgv.Item(1, i).Value
            appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto
        Next
        '---------------------------------------------------------------
        For i = 0 To dgv.Rows.Count - 1
            For j = 2 To dgv.RowCount + 1
                sTexto = dgv.Item(j, i).Value
                ' Skips cells where the row team and the column team are the same, e.g. row 0 with
                ' column 2.
                If i + 1 <> j - 1 Then
                    sObjeto = "CUADRO_RES_" & Trim(i + 1) & "_" & Trim(j - 1)
                    sTexto = Trim(dgv.Item(j, i).Value)
                    Try
                        ' Text without a dash is also restyled with As_Palabras_en_Negrita in the
                        ' given font at size 4.5. Text containing '-' is written plain.
                        If InStr(sTexto, "-") = 0 Then
                            appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto
                            As_Palabras_en_Negrita(sObjeto, sTexto, "Roboto-Light", 4.5)
                        Else
                            appRef.ActiveDocument.TextFrames(sObjeto).contents = sTexto
                        End If
                    Catch ex As Exception
                        MsgBox(ex.ToString, MsgBoxStyle.Critical)
                    End Try
                End If
            Next
        Next i
    End Sub
    ''' <summary>
    ''' Returns the character length of a frame's text, or 0 when the frame cannot be read, for
    ''' example when no frame has that name. The error is swallowed.
    ''' </summary>
    Public Function As_GetLenTexto(ByVal sTextFrame As String) As Integer
        As_GetLenTexto = 0
        Try
            As_GetLenTexto = appRef.ActiveDocument.TextFrames(sTextFrame).TextRange.Length
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Applies a font, and also a size when tamanoLetra &gt; 0, to every occurrence of a word or
    ''' phrase in one frame. The phrase is split on spaces and matched word by word against the
    ''' frame's 1-based Words collection, comparing trimmed contents. Example: 'Real Madrid' in 'vs
    ''' Real Madrid' matches at c=2, and words 2 and 3 are restyled.
    ''' </summary>
    Public Sub As_Palabras_en_Negrita(ByVal sTextFrames As String, ByVal sPalabra As String, ByVal sFont As String, ByVal tamanoLetra As Double)
        ' esta sub. coge la palabra sin palabra y la pone en negrita. Cuidado con palabras cortas  ej ' de '
        Dim arPalabra() As String
        arPalabra = Split(sPalabra, " ")
        Try
            Dim op, iEncE, iEncF As Short
            Dim bEncontrado As Boolean
            op = appRef.TextFonts.Count - 1
            Dim aw As Illustrator.Words
            aw = appRef.ActiveDocument.TextFrames(sTextFrames).TextRange.Words

            op = -1

            Dim c, h As Short
            For c = 1 To aw.Count
                If Trim(aw.Item(c).Contents) = arPalabra(0) Then  'primera variable del split
                    op = c
                    If op > 0 Then 'comprueba que ha encontrado la primera palabra 
                        If arPalabra.Length = 1 Then  'si es palabra solo entonces la pone en bold sin buscar mas
                            If tamanoLetra > 0 Then
                                aw.Item(op).CharacterAttributes.Size = tamanoLetra
                            End If
                            ' appRef.TextFonts(sFont) looks the font up by name. An unknown name
                            ' throws, and the Catch shows the message, which stops any further
                            ' matches.
                            aw.Item(op).CharacterAttributes.TextFont = appRef.TextFonts(sFont)
                        Else     'la frase que busca tiene más de una palabra
                            'ahora recorremos las palabras siguientes (arPalabra.length) para comprobar que están todas
                            iEncE = op
                            iEncF = iEncE + (arPalabra.Length - 1)  'sacamos el ultimo elemento que cogeremos
                            ' A phrase that would run past the last word is not checked, e.g. a
                            ' three-word phrase whose first word is the frame's last word.
                            If iEncF <= aw.Count Then
                                bEncontrado = True
                                h = -1    'para el recorrer arPalabra
                                ' h walks arPalabra in step with j, so the first word is compared
                                ' again; it already matched, so it passes.
                                For j As Short = iEncE To iEncF
                                    h = h + 1    'el primero ya verificado en if(cs(1))
                                    If Trim(aw.Item(j).Contents) = arPalabra(h) Then
                                    Else 'sino esta no encontrado sale del bucle
                                        bEncontrado = False
                                        Exit For
                                    End If
                                Next j
                                If bEncontrado = True Then 'ha encontrado todas las palabras en orden
                                    h = -1    'para el recorrer arPalabra
                                    For j As Short = iEncE To iEncF
                                        If tamanoLetra > 0 Then
                                            aw.Item(j).CharacterAttributes.Size = tamanoLetra
                                        End If
                                        aw.Item(j).CharacterAttributes.TextFont = appRef.TextFonts(sFont)
                                    Next j
                                End If
                            End If
                        End If
                    End If
                End If
            Next c
        Catch ex As Exception
            MsgBox("ERROR en 'As_Palabras_en_Negrita', ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Walks the layer path GRAFICO_AS, GRAFICO, GOLEADORES, GOL_LINEAS_H in the active document,
    ''' matching the name at every level, with every collection 1-based. In that layer it hides
    ''' GOL_LINEA_H_n and GOL_LINEA_H2_n for n from iLinIni to ilinFin. It also shortens
    ''' GOL_LINEA_V_1 to GOL_LINEA_V_3 and GOL_COL_SOMBRA_1 and GOL_COL_SOMBRA_2 by 8 for each
    ''' hidden row.
    ''' </summary>
    Public Sub Goleadores_Quitar_Acortar_Lineas(ByVal iLinIni As Integer, ByVal ilinFin As Integer)
        Dim i, j, k, m, p, q As Integer
        Dim alto_linea As Double
        Dim sCapa As String
        ' Example: iLinIni 6 and ilinFin 57 cover 52 rows, so alto_linea is 416.
        alto_linea = 8 * (ilinFin - iLinIni + 1)
        Try
            For i = 1 To appRef.ActiveDocument.Layers.Count
                Try
                    sCapa = appRef.ActiveDocument.Layers.Item(i).Name
                    ' Only a top-level layer named exactly GRAFICO_AS is searched; every other
                    ' layer is skipped.
                    If appRef.ActiveDocument.Layers.Item(i).Name = "GRAFICO_AS" Then
                        For j = 1 To appRef.ActiveDocument.Layers.Item(i).Layers.Count
                            If appRef.ActiveDocument.Layers.Item(i).Layers(j).Name = "GRAFICO" Then
                                k = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers.Count
                                Try
                                    sCapa = ""
                                    For m = 1 To appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers.Count
                                        Try
                                            sCapa = sCapa & ", " & appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Name
                                        Catch ex As Exception
                                            sCapa = sCapa & ",  Fallo en Capa  : " & Trim(m)
                                        End Try
                                    Next

                                    ' When a sublayer name cannot be read, '--' is used, so that
                                    ' layer simply does not match.
                                    For m = 1 To appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers.Count
                                        Try
                                            sCapa = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Name
                                        Catch ex As Exception
                                            sCapa = "--"
                                        End Try
                                        If sCapa = "GOLEADORES" Then
                                            p = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers.Count
                                            For q = 1 To appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers.Count
                                                sCapa = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).Name
                                                If appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).Name = "GOL_LINEAS_H" Then
                                                    p = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems.Count
                                                    For filAs = 1 To appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems.Count
                                                        Try
                                                            sCapa = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Name
                                                        Catch ex As Exception
                                                            sCapa = "--"
                                                            MsgBox("No existe en LINEAS_H Elemento: " & Trim(filAs))
                                                        End Try
                                                        ' Tests this path's name against every row number in
                                                        ' the range. A name outside the range, such as
                                                        ' GOL_LINEA_H_3 with iLinIni 6, stays visible.
                                                        For a = iLinIni To ilinFin
                                                            If sCapa = "GOL_LINEA_H_" & Trim(a) Or sCapa = "GOL_LINEA_H2_" & Trim(a) Then
                                                                appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Hidden = True
                                                            End If
                                                        Next
                                                        ' Height is reduced in place, so running this twice
                                                        ' on the same document shortens these paths twice.
                                                        If sCapa = "GOL_LINEA_V_1" Then
                                                            appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height - alto_linea
                                                        End If
                                                        If sCapa = "GOL_LINEA_V_2" Then
                                                            appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height - alto_linea
                                                        End If
                                                        If sCapa = "GOL_LINEA_V_3" Then
                                                            appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height - alto_linea
                                                        End If
                                                        If sCapa = "GOL_COL_SOMBRA_1" Then
                                                            appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height - alto_linea
                                                        End If
                                                        If sCapa = "GOL_COL_SOMBRA_2" Then
                                                            appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height = appRef.ActiveDocument.Layers.Item(i).Layers(j).Layers(m).Layers(q).PathItems(filAs).Height - alto_linea
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        End If
                                    Next
                                Catch ex As Exception
                                    MsgBox(ex.ToString)
                                End Try
                            End If
                        Next
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Module

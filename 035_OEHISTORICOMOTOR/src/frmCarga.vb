''' <summary>
''' Copies one motor-sport season from the live MySQL competition tables into per-sport history
''' tables, and checks the copied points against the live standings. Picking a sport sets the shared
''' history prefix; picking a season loads its competitions; picking a competition puts its id and
''' division into two text boxes that every button reads. Each loader deletes the season and
''' division rows from one history table, then reopens that table as an updatable recordset and
''' appends one row per source row. Loaders share the module-level sql, rsHis and rsCom, so a helper
''' that uses them must run while the caller's rows are current. An id of -99 runs the chosen action
''' over every competition in the combo.
''' </summary>
Public Class frmCarga

    Private Sub frmCarga_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'LAYOUT FORMULARIO
        Me.Top = 0
        Me.Left = 0

        ' Only the two sports whose concept id matches C_F1 or C_MOTO are offered, because the
        ' selection handler below can map only those two to history tables.
        Cargar_Deportes_Combo(cbDep, " AND idConcepto IN(" & Trim(C_F1) & "," & Trim(C_MOTO) & ")", False)

        ' SERVIDOR MYSQL
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL

        ' SERVIDOR ACCESS
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items(3).Text = "Local"

    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        Dim iAno As Integer

        ' Clearing the combo raises this event with index -1; returning early keeps SelectedItem
        ' from being read while nothing is selected.
        If Me.cbDep.SelectedIndex < 0 Then Exit Sub

        ' The database name and the table prefix are shared with every loader, which builds names
        ' such as His_F1_Calendario from the prefix. A sport outside these two cases leaves the
        ' previous values in place.
        Select Case cbDep.SelectedItem.indice
            Case C_F1
                sBBDD_HIS = "HistoricoF1"
                PREFIX_TABLA_HIS = "His_F1_"
            Case C_MOTO
                sBBDD_HIS = "HistoricoMotos"
                PREFIX_TABLA_HIS = "His_Mt_"
        End Select

        'DEPORTE: CARGAR TEMPORADAS
        cbTem.Text = ""
        ' Offers six seasons, from the current year back five years, each carrying its year as
        ' both text and index.
        cbTem.Items.Clear()
        For iAno = Now.Year To Now.Year - 5 Step -1
            cbTem.Items.Add(New addLista(Trim(CStr(iAno)), iAno, 0))
        Next

        ' Changing the sport resets the competition selection and the two boxes, so no loader can
        ' run with a competition from another sport.
        cbCom.Text = ""
        cbCom.SelectedIndex = -1
        txt_idCompe.Text = ""
        txt_Division.Text = ""
    End Sub

    Private Sub cbTem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTem.SelectedIndexChanged

        If Me.cbTem.SelectedIndex < 0 Then Exit Sub
        ' Resets the competition fields before the combo is refilled, so the id and division boxes
        ' never hold values from the previous season.
        cbCom.Text = ""
        cbCom.SelectedIndex = -1
        txt_idCompe.Text = ""
        txt_Division.Text = ""
        ' Only divisions 1, 2 and 3 of the chosen sport and season are listed; the final True is
        ' handed to the shared loader, whose meaning is set there.
        Cargar_Competiciones_Combo(Me.cbCom, cbDep.SelectedItem.indice, -1, -1, " AND Temporada = " & Trim(cbTem.SelectedItem.indice) & " AND DIVISION IN(1,2,3)", True)


    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        If Me.cbCom.SelectedIndex < 0 Then Exit Sub
        ' The id and the division come from the two index values of the selected item; the Cargar
        ' buttons read these boxes, not the combo.
        txt_idCompe.Text = Trim(cbCom.SelectedItem.indice)
        txt_Division.Text = Trim(cbCom.SelectedItem.indice2)


    End Sub

    Private Sub btnCarga_CAL_Click(sender As Object, e As EventArgs) Handles btnCarga_CAL.Click
        Dim ii As Short, iCom As Integer

        ' Text is converted implicitly to an Integer; -99 is the value that selects the loop over
        ' every competition.
        iCom = txt_idCompe.text

        If iCom = -99 Then
            For ii = 0 To Me.cbCom.Items.Count - 1
                ' Only items with a positive index are loaded, so the -99 entry itself and any
                ' non-positive entry are skipped; each call gets its own division from the item's
                ' second index.
                If cbCom.Items(ii).indice > 0 Then
                    Cargar_Calendario(cbCom.Items(ii).indice, Me.cbCom.Items(ii).indice2)
                End If

            Next
        Else
            Cargar_Calendario(txt_idCompe.text, txt_Division.Text)
        End If


        MsgBox("FIN DEL PROCESO")

    End Sub

    ''' <summary>
    ''' Replaces the calendar rows of the selected season and division with one row per matchday of
    ''' competition iCom, taking the Grand Prix id from the history GrandesPremios table.
    ''' </summary>
    Public Sub Cargar_Calendario(ByVal iCom As Integer, ByVal iDiv As Short)


        ' Deletes before reading, so running the load twice for the same season and division
        ' leaves one copy, not two.
        sql = "DELETE FROM " & PREFIX_TABLA_HIS & "Calendario"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(iDiv)

        ' bdMySQL is used both for the live Calendario and for the history tables, so both live on
        ' the same connection.
        bdMySQL.Execute(sql)

        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "Calendario"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)

        rsHis = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking makes the recordset updatable, which AddNew and
        ' Update below need; the filter is the season only, since the rows are appended rather
        ' than read.
        rsHis.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        'Competición
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)

        ' Opened with default options, which is enough because the calendar rows are only read
        ' forward.
        rsCom = New ADODB.Recordset
        rsCom.Open(sql, bdMySQL)

        Dim rs As ADODB.Recordset
        Do While Not rsCom.EOF

            'BUscar ESTADIO
            sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "GrandesPremios"
            ' The stadium id of the live calendar links to NidEstadioGS; the matching history row
            ' supplies NidGP.
            sql = sql & " WHERE NidEstadioGS = " & Trim(rsCom.Fields("idEstadio").Value)

            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL)

            ' A stadium with no history row ends the whole load with a message; rows already
            ' updated stay written and the delete above is not undone, so the table holds a
            ' partial calendar for that division.
            If rs.EOF Then
                MsgBox("NO SE HA ENCONTRADO EL ESTADIO DEL GRAN PREMIO DE " & Trim(rsCom.Fields("nbLoc").Value) & " idCompe=" & Trim(iCom), MsgBoxStyle.Critical, "")
                rs.Close()
                Exit Do
            End If

            ' Each field is filled and then committed by Update, so every matchday is written as
            ' soon as it is read.
            rsHis.AddNew()

            rsHis.Fields("Temporada").Value = Trim(cbTem.SelectedItem.indice)
            rsHis.Fields("Modalidad").Value = Trim(iDiv)

            rsHis.Fields("Jornada").Value = Trim(rsCom.Fields("Jornada").Value)
            ' NidGP is the only value taken from the history side; the rest comes from the live
            ' calendar row.
            rsHis.Fields("NidGP").Value = Trim(rs.Fields("NidGP").Value)
            rsHis.Fields("GP").Value = Trim(rsCom.Fields("nbLoc").Value)
            rsHis.Fields("Fecha").Value = Trim(rsCom.Fields("Fecha").Value)

            rsHis.Fields("idEstadio").Value = Trim(rsCom.Fields("idEstadio").Value)
            rsHis.Fields("PaisLoc").Value = Trim(rsCom.Fields("PaisLoc").Value)
            rsHis.Update()
            rs.Close()
            ' MoveNext comes after Update and the close of the lookup, so each matchday opens and
            ' closes its own lookup recordset.
            rsCom.MoveNext()

        Loop

        ' Both recordsets are closed at the end, including after an Exit Do, because the loop exit
        ' falls through to these lines.
        rsHis.Close()
        rsCom.Close()

    End Sub

    Private Sub btnCarga_RES_Click(sender As Object, e As EventArgs) Handles btnCarga_RES.Click
        Dim ii As Short, iCom As Integer

        iCom = txt_idCompe.Text

        If iCom = -99 Then
            For ii = 0 To Me.cbCom.Items.Count - 1
                If cbCom.Items(ii).indice > 0 Then
                    Cargar_Resultados(cbCom.Items(ii).indice, Me.cbCom.Items(ii).indice2)
                End If

            Next
        Else
            Cargar_Resultados(CInt(txt_idCompe.text), CShort(txt_Division.Text))
        End If

        MsgBox("FIN DEL PROCESO")

    End Sub

    ''' <summary>
    ''' Replaces the race results of the selected season and division with the finishing order of
    ''' competition iCom, one history row per classified player and matchday.
    ''' </summary>
    Public Sub Cargar_Resultados(ByVal iCom As Integer, ByVal iDiv As Short)
        Dim rs As ADODB.Recordset

        sql = "DELETE FROM " & PREFIX_TABLA_HIS & "Resultados"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(iDiv)

        bdMySQL.Execute(sql)


        ' Like the calendar loader, rows of the season are opened updatable only to append; the
        ' old rows for this division were removed above.
        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "Resultados"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)

        rsHis = New ADODB.Recordset
        rsHis.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        sql = "SELECT CLF.*, Fecha, CAL.idEstadio as idEstadio, nbLoc, PaisLoc, nbJugador, JUG.Pais as Pais, nbEquipo"
        ' The self join picks the same player's row from test 5 of the same matchday; with no such
        ' row IFNULL gives 0, so PtoParrilla is 0 for a player without that row.
        sql = sql & ", IFNULL(POLE.Puesto,0) as PtoParrilla"
        sql = sql & ", CLF.Abandono"
        sql = sql & ", CLF.Descalificado"
        sql = sql & " FROM ClasificacionPruebas CLF"
        ' Left joins keep every classification row even when the calendar, player or team is
        ' missing; the missing names then come back as null.
        sql = sql & " LEFT OUTER JOIN Calendario CAL ON CAL.idCompe = CLF.idCompe"
        sql = sql & "                               AND CAL.Jornada = CLF.Jornada"
        sql = sql & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = CLF.idJugador"
        sql = sql & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = CLF.idEquipo"
        sql = sql & " LEFT OUTER JOIN ClasificacionPruebas POLE ON POLE.idCompe  = CLF.idCompe"
        sql = sql & "                                          AND POLE.idClf    = CLF.idClf "
        sql = sql & "                                          AND POLE.Jornada  = CLF.Jornada"
        sql = sql & "                                          AND POLE.idJugador = CLF.idJugador"
        sql = sql & "                                          AND POLE.idPruebaUnico = 5"


        'Competición

        sql = sql & " WHERE CLF.idCompe = " & Trim(iCom)
        ' idClf 1 with idPruebaUnico 1 is the filter used for race results here;
        ' Sacar_Poles_Jugador uses idClf 1 with test 5 for the pole count.
        sql = sql & "   AND CLF.idClf = 1"
        sql = sql & "   AND CLF.idPruebaUnico = 1"
        ' Ordering by matchday and position writes each race's rows in finishing order.
        sql = sql & " ORDER BY CLF.Jornada, CLF.Puesto"

        rsCom = New ADODB.Recordset
        rsCom.Open(sql, bdMySQL)

        ' The stadium check runs once per result row, so a matchday with twenty players runs the
        ' lookup twenty times.
        Do While Not rsCom.EOF
            'BUscar ESTADIO
            sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "GrandesPremios"
            sql = sql & " WHERE NidEstadioGS = " & Trim(rsCom.Fields("idEstadio").Value)

            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL)

            ' As in the calendar loader, a missing stadium stops the load with the rows added so
            ' far left in place.
            If rs.EOF Then
                MsgBox("NO SE HA ENCONTRADO EL ESTADIO DEL GRAN PREMIO DE " & Trim(rsCom.Fields("nbLoc").Value) & " idCompe=" & Trim(iCom), MsgBoxStyle.Critical, "")
                rs.Close()
                Exit Do
            End If

            rsHis.AddNew()

            rsHis.Fields("Temporada").Value = Trim(cbTem.SelectedItem.indice)
            rsHis.Fields("Modalidad").Value = Trim(iDiv)

            rsHis.Fields("Fecha").Value = Trim(rsCom.Fields("Fecha").Value)

            rsHis.Fields("Jornada").Value = Trim(rsCom.Fields("Jornada").Value)
            rsHis.Fields("NidGP").Value = Trim(rs.Fields("NidGP").Value)
            rsHis.Fields("GranPremio").Value = Trim(rsCom.Fields("nbLoc").Value)
            rsHis.Fields("SiglasGP").Value = Trim(rsCom.Fields("PaisLoc").Value)

            rsHis.Fields("Puesto").Value = Trim(rsCom.Fields("Puesto").Value)
            rsHis.Fields("NidJugador").Value = Trim(rsCom.Fields("idJugador").Value)
            rsHis.Fields("Jugador").Value = Trim(rsCom.Fields("nbJugador").Value)
            rsHis.Fields("Pais").Value = Trim(rsCom.Fields("Pais").Value)

            rsHis.Fields("NidEquipo").Value = Trim(rsCom.Fields("idEquipo").Value)
            ' A null team name from the left join is stored as a single space, so the Equipo field
            ' never receives a null.
            If Not IsDBNull(rsCom.Fields("nbEquipo").Value) Then
                rsHis.Fields("Equipo").Value = Trim(rsCom.Fields("nbEquipo").Value)
            Else
                rsHis.Fields("Equipo").Value = " "
            End If

            ' A positive lap count means a lapped finisher: 2 laps gives "ZZZZZZZ002". In a text
            ' comparison these values order after any all-digit time.
            If rsCom.Fields("Vueltas").Value > 0 Then
                rsHis.Fields("Tiempo").Value = "ZZZZZZZ" & String.Format("{0:000}", rsCom.Fields("Vueltas").Value)
            Else
                ' Otherwise the time is packed as hours, minutes, seconds and thousandths in fixed
                ' widths: 1 h 32 min 5 s 123 gives "001" "32" "05" "123", that is "0013205123", so
                ' text order follows time order.
                rsHis.Fields("Tiempo").Value = String.Format("{0:000}{1:00}{2:00}{3:000}", rsCom.Fields("Tiempo_hor").Value, rsCom.Fields("Tiempo_min").Value, rsCom.Fields("Tiempo_seg").Value, rsCom.Fields("Tiempo_dec").Value)
            End If

            ' The text copies are taken from the fields just set, so they must be assigned after
            ' Tiempo and Puesto.
            rsHis.Fields("TiempoTxt").Value = rsHis.Fields("Tiempo").Value
            rsHis.Fields("PuestoTxt").Value = rsHis.Fields("Puesto").Value

            ' Vueltas in history is always 0; the live lap count is kept only inside the Tiempo
            ' string.
            rsHis.Fields("Vueltas").Value = 0
            rsHis.Fields("Puntos").Value = Trim(rsCom.Fields("Puntos").Value)
            ' The grid position comes from the test 5 self join and is 0 when that row is absent.
            rsHis.Fields("PtoParrilla").Value = Trim(rsCom.Fields("PtoParrilla").Value)
            rsHis.Fields("NidEquipoUnico").Value = Trim(rsCom.Fields("idEquipo").Value)
            rsHis.Fields("Abandono").Value = Trim(rsCom.Fields("Abandono").Value)
            rsHis.Fields("Descalificado").Value = Trim(rsCom.Fields("Descalificado").Value)

            rsHis.Update()
            rs.Close()
            rsCom.MoveNext()

        Loop

        rsHis.Close()
        rsCom.Close()

    End Sub

    Private Sub btnPuntos_Click(sender As Object, e As EventArgs) Handles btnPuntos.Click
        Dim ii As Short, iCom As Integer

        ' The list is cleared once per click, so messages from every competition of a -99 run
        ' accumulate together.
        Me.ListBox1.Items.Clear()

        iCom = txt_idCompe.text

        If iCom = -99 Then
            For ii = 0 To Me.cbCom.Items.Count - 1
                If cbCom.Items(ii).indice > 0 Then
                    Comprobar_Puntos(cbCom.Items(ii).indice, Me.cbCom.Items(ii).indice2)
                End If

            Next
        Else
            Comprobar_Puntos(CInt(txt_idCompe.text), CShort(txt_Division.Text))
        End If

        MsgBox("FIN DEL PROCESO")
    End Sub


    ''' <summary>
    ''' Lists players whose summed history points for the season and division differ from their
    ''' points in the live standings at the last matchday of competition iCom.
    ''' </summary>
    Public Sub Comprobar_Puntos(ByVal iCom As Integer, ByVal iDiv As Short)
        Dim ultJor As Short

        'ULTIMA JORNADA
        ultJor = Sacar_Ultima_Jornada(iCom)

        'REcorrer Jugadores
        sql = "SELECT NidJugador, SUM(Puntos) as Puntos FROM " & PREFIX_TABLA_HIS & "Resultados"
        ' Points are summed per player over all matchdays; players whose points are all zero or
        ' below are left out by the Puntos > 0 filter.
        sql = sql & " WHERE temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(iDiv)
        sql = sql & "   AND Puntos > 0"
        sql = sql & " GROUP BY NidJugador"
        sql = sql & " ORDER BY NidJugador"

        rsHis = New ADODB.Recordset
        ' A default read-only recordset is enough here because nothing is written back.
        rsHis.Open(sql, bdMySQL)

        'Comprobar - puntos mysql
        Do While Not rsHis.EOF

            'CLASIFICACION MEDIA TEMPORADA (NORMAL)
            sql = "SELECT * "
            ' idClf 99 with test 101 is the player standings row that Cargar_Clasificacion also
            ' copies; taking the last matchday gives the standings after the final race.
            sql = sql & " FROM ClasificacionPruebas CLF"
            sql = sql & " WHERE CLF.idCompe = " & Trim(iCom)
            sql = sql & "   AND CLF.idClf = 99"
            sql = sql & "   AND CLF.idPruebaUnico = 101"
            sql = sql & "   AND Jornada = " & Trim(ultJor)
            sql = sql & "   AND idJugador = " & Trim(rsHis.Fields("NidJugador").Value)

            sql = sql & " ORDER BY CLF.Jornada, CLF.Puesto"

            rsCom = New ADODB.Recordset
            rsCom.Open(sql, bdMySQL)

            ' A player in history with no standings row is reported as missing; the id is padded
            ' to five digits, so competition 42 shows as "00042-".
            If rsCom.EOF Then
                'JUGADOR NO EXISTE EN  JUGADOR
                Me.ListBox1.Items.Add(Format(iCom, "00000") & "-" & Trim(rsHis.Fields("NidJugador").Value) & " no existe en MySQL")

            ElseIf rsHis.Fields("Puntos").Value <> rsCom.Fields("Puntos").Value Then
                ' Only mismatched totals are listed, with the live position and both totals; equal
                ' totals produce no line.
                Me.ListBox1.Items.Add(Format(iCom, "00000") & "-" & Trim(rsHis.Fields("NidJugador").Value) & " .. Puesto =" & Trim(rsCom.Fields("Puesto").Value) & " .. Suma Puntos (HISTORICO) =" & Trim(rsHis.Fields("Puntos").Value) & ".. Puntos finales (MYSQL) =" & Trim(rsCom.Fields("Puntos").Value))
            End If

            ' The per-player recordset is closed each pass, because rsCom is reassigned on the
            ' next iteration.
            rsCom.Close()

            rsHis.MoveNext()
        Loop

        rsHis.Close()

    End Sub

    ''' <summary>
    ''' Returns the highest matchday in the live calendar of competition iCom, or -1 when the
    ''' competition has no calendar rows. MAX over no rows returns one null row, which the IsDBNull
    ''' check turns into -1.
    ''' </summary>
    Public Function Sacar_Ultima_Jornada(ByVal iCom As Integer) As Short
        Dim rs As ADODB.Recordset
        Dim ultJor As Short

        ultJor = -1
        sql = "SELECT MAX(Jornada) FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields(0).Value) Then ultJor = rs.Fields(0).Value
        End If
        rs.Close()
        rs = Nothing

        Sacar_Ultima_Jornada = ultJor

    End Function

    Private Sub btnCarga_CLF_Click(sender As Object, e As EventArgs) Handles btnCarga_CLF.Click
        Dim ii As Short, iCom As Integer

        iCom = txt_idCompe.Text

        If iCom = -99 Then
            For ii = 0 To Me.cbCom.Items.Count - 1
                If cbCom.Items(ii).indice > 0 Then
                    Cargar_Clasificacion(cbCom.Items(ii).indice, Me.cbCom.Items(ii).indice2)
                End If

            Next
        Else
            Cargar_Clasificacion(CInt(txt_idCompe.Text), CShort(txt_Division.Text))
        End If

        MsgBox("FIN DEL PROCESO")

    End Sub

    ''' <summary>
    ''' Replaces the player standings of the selected season and division with the live standings
    ''' after the last matchday of competition iCom, adding each player's pole count.
    ''' </summary>
    Public Sub Cargar_Clasificacion(ByVal iCom As Integer, ByVal iDiv As Short)
        Dim ultJor As Short

        'ULTIMA JORNADA
        ultJor = Sacar_Ultima_Jornada(iCom)

        'DELETE
        sql = "DELETE FROM " & PREFIX_TABLA_HIS & "ClasificacionJugadores"
        ' The delete is limited to this division, so the standings of other divisions in the same
        ' season are kept.
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(iDiv)

        bdMySQL.Execute(sql)

        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "ClasificacionJugadores"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)

        rsHis = New ADODB.Recordset
        rsHis.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        'CLASIFICACION MEDIA TEMPORADA (NORMAL)
        sql = "SELECT CLF.*, nbJugador, JUG.Pais as Pais, nbEquipo"
        ' Names come from left joins, so a missing team gives a null name that is replaced by a
        ' space below.
        sql = sql & " FROM ClasificacionPruebas CLF"
        sql = sql & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = CLF.idJugador"
        sql = sql & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = CLF.idEquipo"
        sql = sql & " WHERE CLF.idCompe = " & Trim(iCom)
        ' Only the standings row of the last matchday is copied, which gives the final table.
        sql = sql & "   AND CLF.idClf = 99"
        sql = sql & "   AND CLF.idPruebaUnico = 101"
        sql = sql & "   AND CLF.Jornada = " & Trim(ultJor)

        sql = sql & " ORDER BY CLF.Jornada, CLF.Puesto"

        rsCom = New ADODB.Recordset
        rsCom.Open(sql, bdMySQL)

        ' Rows arrive in position order, and each one is committed before the next is read.
        Do While Not rsCom.EOF
            rsHis.AddNew()

            rsHis.Fields("Temporada").Value = Trim(cbTem.SelectedItem.indice)
            rsHis.Fields("Modalidad").Value = Trim(iDiv)

            ' orden, VueltaRapida and ID are written as fixed zeros; only position, names, points
            ' and poles carry data.
            rsHis.Fields("orden").Value = 0
            rsHis.Fields("Puesto").Value = Trim(rsCom.Fields("Puesto").Value)

            rsHis.Fields("NidJugador").Value = Trim(rsCom.Fields("idJugador").Value)

            rsHis.Fields("Jugador").Value = Trim(rsCom.Fields("nbJugador").Value)
            rsHis.Fields("Pais").Value = Trim(rsCom.Fields("Pais").Value)

            rsHis.Fields("NidEquipo").Value = Trim(rsCom.Fields("idEquipo").Value)
            If Not IsDBNull(rsCom.Fields("nbEquipo").Value) Then
                rsHis.Fields("Equipo").Value = Trim(rsCom.Fields("nbEquipo").Value)
            Else
                rsHis.Fields("Equipo").Value = " "
            End If


            rsHis.Fields("Puntos").Value = Trim(rsCom.Fields("Puntos").Value)

            ' Must come after NidJugador is set, because Sacar_Poles_Jugador reads the player id
            ' from the current rsHis row; it also overwrites the shared sql but leaves rsHis and
            ' rsCom open.
            rsHis.Fields("Poles").Value = Sacar_Poles_Jugador(iCom, iDiv, rsCom.Fields("idJugador").Value)

            rsHis.Fields("VueltaRapida").Value = 0

            rsHis.Fields("NidEquipoUnico").Value = Trim(rsCom.Fields("idEquipo").Value)

            rsHis.Fields("ID").Value = 0
            rsHis.Update()
            rsCom.MoveNext()

        Loop

        rsHis.Close()
        rsCom.Close()
    End Sub

    ''' <summary>
    ''' Counts the matchdays of competition iCom in which the player was first in test 5 of
    ''' classification 1; returns 0 when the count is null.
    ''' </summary>
    Public Function Sacar_Poles_Jugador(ByVal iCom As Integer, ByVal iDiv As Short, ByVal iJug As Integer) As Short
        Dim rs As ADODB.Recordset
        Dim poles As Short

        poles = 0
        sql = "SELECT COUNT(*) "
        sql = sql & " FROM ClasificacionPruebas CLF"
        sql = sql & " WHERE CLF.idCompe = " & Trim(iCom)
        sql = sql & "   AND CLF.idClf = 1"
        sql = sql & "   AND CLF.idPruebaUnico = 5"
        sql = sql & "   AND Puesto = 1"
        ' The player id is taken from the new row of rsHis that the caller is filling.
        sql = sql & "   AND idJugador = " & Trim(rsHis.Fields("NidJugador").Value)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' COUNT always returns one row, so the EOF check only guards against an empty result.
        If Not rs.EOF Then
            'Esto es pork solo viene contada por registros
            If Not IsDBNull(rs.Fields(0).Value) Then poles = rs.Fields(0).Value
        End If
        rs.Close()
        rs = Nothing

        Sacar_Poles_Jugador = poles

    End Function

    Private Sub btnCarga_CLF_EQU_Click(sender As Object, e As EventArgs) Handles btnCarga_CLF_EQU.Click
        Dim ii As Short, iCom As Integer

        iCom = txt_idCompe.text

        If iCom = -99 Then
            For ii = 0 To Me.cbCom.Items.Count - 1
                If cbCom.Items(ii).indice > 0 Then
                    Cargar_Clasificacion_Equipos(cbCom.Items(ii).indice, Me.cbCom.Items(ii).indice2)
                End If

            Next
        Else
            Cargar_Clasificacion_Equipos(txt_idCompe.text, txt_Division.Text)
        End If

        MsgBox("FIN DEL PROCESO")

    End Sub

    ''' <summary>
    ''' Replaces the team standings of the selected season and division with the live team standings
    ''' at the last matchday of competition iCom.
    ''' </summary>
    Public Sub Cargar_Clasificacion_Equipos(ByVal iCom As Integer, ByVal iDiv As Short)
        Dim ultJor As Short

        'ULTIMA JORNADA
        ultJor = Sacar_Ultima_Jornada(iCom)
        'DELETE
        sql = "DELETE FROM " & PREFIX_TABLA_HIS & "ClasificacionEquipos"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(iDiv)

        bdMySQL.Execute(sql)

        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "ClasificacionEquipos"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)

        rsHis = New ADODB.Recordset
        rsHis.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        'CLASIFICACION EQUIPOS
        'CLASIFICACION MEDIA TEMPORADA 
        sql = "SELECT CLF.*, nbEquipo"
        sql = sql & " FROM ClasificacionPruebas CLF"
        sql = sql & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = CLF.idEquipo"
        sql = sql & " WHERE CLF.idCompe = " & Trim(iCom)
        sql = sql & "   AND CLF.idClf = 99"
        ' Test 104 holds team standings, where test 101 holds player standings; both use
        ' classification 99.
        sql = sql & "   AND CLF.idPruebaUnico = 104"
        sql = sql & "   AND CLF.Jornada = " & Trim(ultJor)
        sql = sql & " ORDER BY CLF.Jornada, CLF.Puesto"

        rsCom = New ADODB.Recordset
        rsCom.Open(sql, bdMySQL)

        ' One history row per team, written in final position order, with a space for a missing
        ' team name.
        Do While Not rsCom.EOF
            rsHis.AddNew()

            rsHis.Fields("Temporada").Value = Trim(cbTem.SelectedItem.indice)
            rsHis.Fields("Modalidad").Value = Trim(iDiv)

            rsHis.Fields("Puesto").Value = Trim(rsCom.Fields("Puesto").Value)

            rsHis.Fields("NidEquipo").Value = Trim(rsCom.Fields("idEquipo").Value)
            If Not IsDBNull(rsCom.Fields("nbEquipo").Value) Then
                rsHis.Fields("Equipo").Value = Trim(rsCom.Fields("nbEquipo").Value)
            Else
                rsHis.Fields("Equipo").Value = " "
            End If

            rsHis.Fields("Puntos").Value = Trim(rsCom.Fields("Puntos").Value)

            rsHis.Fields("NidEquipoUnico").Value = Trim(rsCom.Fields("idEquipo").Value)

            rsHis.Update()
            rsCom.MoveNext()

        Loop

        rsHis.Close()
        rsCom.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows the player standings of the selected competition in the grid, with one row of points
    ''' per matchday.
    ''' </summary>
    Private Sub btnClf_Jornadas_Click(sender As Object, e As EventArgs) Handles btnClf_Jornadas.Click

        ' -99 is not accepted here, since the grid shows one competition at a time.
        If cbCom.SelectedItem Is Nothing OrElse cbCom.SelectedItem.indice = -99 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'SACAR CABECERAS ClasificacionCarre
        Call Sacar_Cabeceras(Me.dgvCLF, 101)

        'CLASIFICACION_PILOTOS
        Call Clasificacion_Pilotos(txt_idCompe.text, True, False, False)

    End Sub

    ''' <summary>
    ''' Fills dgvCLF with one block per player, ordered by summed points, after Sacar_Cabeceras has
    ''' built the columns. Each checked option adds one row to a player's block, so NUM_OP is the
    ''' block height.
    ''' </summary>
    Public Sub Clasificacion_Pilotos(ByVal iCom As Integer, chkPun As Boolean, chkPto As Boolean, chkSum As Boolean)
        Dim ultJor As Short, NUM_OP As Short, iCol As Short, [iF] As Short
        Dim puntos As String, bAlterna As Boolean

        ' NUM_OP counts the checked options: with points and positions checked it is 2, so each
        ' player takes two rows.
        NUM_OP = 0
        If chkPun = True Then NUM_OP = NUM_OP + 1
        If chkPto = True Then NUM_OP = NUM_OP + 1
        If chkSum = True Then NUM_OP = NUM_OP + 1

        'ULTIMA JORNADA
        ultJor = Sacar_Ultima_Jornada(iCom)
        'REcorrer Jugadores
        sql = "SELECT NidJugador, Jugador , SUM(Puntos) as Puntos FROM " & PREFIX_TABLA_HIS & "Resultados"
        ' The division is read again from the text box, so the grid follows the boxes, not iCom
        ' alone.
        sql = sql & " WHERE temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(CShort(txt_Division.Text))
        sql = sql & "   AND Puntos > 0"
        sql = sql & " GROUP BY NidJugador"
        ' Ordinal 3 is the summed points column, so the best total comes first.
        sql = sql & " ORDER BY 3 DESC"

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' Only rows are cleared; the columns built by Sacar_Cabeceras stay.
        dgvCLF.Rows.Clear()

        Do While Not rs.EOF
            dgvCLF.Rows.Add()
            ' Column 0 is left blank, column 1 takes the player name and column 2 the total.
            dgvCLF.Item(0, dgvCLF.RowCount - 1).Value = ""
            dgvCLF.Item(1, dgvCLF.RowCount - 1).Value = Trim(rs.Fields("Jugador").Value)

            ' Points are stored in tenths: 255 shows as "25.5" and 250 as "25", since the decimal
            ' part is added only when the remainder is not zero.
            puntos = Trim(rs.Fields("Puntos").Value \ 10)
            If rs.Fields("Puntos").Value Mod 10 <> 0 Then
                puntos = puntos & "." & Trim(rs.Fields("Puntos").Value Mod 10)
            End If
            dgvCLF.Item(2, dgvCLF.RowCount - 1).Value = puntos


            ' Writes the per-matchday cells of this player's block starting at the row just added;
            ' its return value is not used here.
            Call CSF_Sacar_Puntos_Carreras_SUM(iCom, ultJor, rs.Fields("NidJugador").Value, 0, chkPun, chkPto, chkSum)

            ' bAlterna flips for each player, so every second player's block is shaded Gainsboro,
            ' except the total column, and only when a block has more than one row.
            If bAlterna = True Then
                If NUM_OP > 1 Then
                    For iCol = 0 To Me.dgvCLF.ColumnCount - 1
                        If iCol <> 2 Then
                            For [iF] = 1 To NUM_OP
                                dgvCLF.Item(iCol, dgvCLF.RowCount - [iF]).Style.BackColor = Color.Gainsboro
                            Next
                        End If
                    Next
                End If
                bAlterna = False
            Else
                bAlterna = True
            End If

            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        'LOCK CABECERAS
        For iCol = 0 To Me.dgvCLF.ColumnCount - 1
            ' Sorting is allowed only with one row per player, because sorting by a column would
            ' split a multi-row block.
            If NUM_OP = 1 Then
                dgvCLF.Columns(iCol).SortMode = DataGridViewColumnSortMode.Programmatic
            Else
                dgvCLF.Columns(iCol).SortMode = DataGridViewColumnSortMode.NotSortable
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one player's per-matchday cells in columns 4 to 3 plus iJor of the last grid row,
    ''' adding a row for each further checked option; divisions 10, 12 and 13 get no cells.
    ''' </summary>
    Public Function CSF_Sacar_Puntos_Carreras_SUM(ByVal iCom As Integer, ByVal iJor As Short, ByVal idJug As Integer, ByVal idEqu As Integer, chkPun As Boolean, chkPto As Boolean, chkSum As Boolean) As String
        Dim fila As Short, jor As Short
        Dim puntos As String = ""
        Dim iSumaPuntos As Short

        'POSICION DE JORNADAS
        fila = dgvCLF.RowCount - 1

        ' The result stays as the empty puntos string assigned at the end.
        CSF_Sacar_Puntos_Carreras_SUM = ""

        'SACAR PUNTOS JORNADAS
        Select Case CShort(txt_Division.Text)

            'ELIMINATORIAS - OLIMPIADAS
            Case 10, 12, 13
            ' Fills ARRAY_PUNTOS_JORNADA first; every row below reads the shared array, so this
            ' call must come before them.
            Case Else
                'MOTO GP
                'DETALLE PUNTOS JORNADA-JUGADOR
                Call CSF_Sacar_Puntos_Carreras_Jornada_Motor(iCom, iJor, idJug, idEqu)

                ' The points row reuses the player's own row, so it adds no grid row; fila then
                ' moves one past it.
                If chkPun = True Then

                    ' Column 3 labels what kind of values the row holds.
                    dgvCLF.Item(3, dgvCLF.RowCount - 1).Value = "Puntos"

                    'GP HECHOS HASTA AHORA
                    For jor = 1 To iJor
                        ' For sport index 111 a second value from slot 1 is appended as "(+x)"
                        ' when it is not "-"; other sports show slot 0 only.
                        Select Case cbDep.SelectedItem.indice
                            Case 111
                                dgvCLF.Item(3 + jor, dgvCLF.RowCount - 1).Value = ARRAY_PUNTOS_JORNADA(jor, 0).sPun
                                'PUNTOS ADICIONALES POR LUGAR EN EL SIGUENTE GP
                                If ARRAY_PUNTOS_JORNADA(jor, 1).sPun <> "-" Then
                                    dgvCLF.Item(3 + jor, dgvCLF.RowCount - 1).Value = dgvCLF.Item(3 + jor, dgvCLF.RowCount - 1).Value + "(+" + ARRAY_PUNTOS_JORNADA(jor, 1).sPun + ")"
                                End If
                            Case Else
                                dgvCLF.Item(3 + jor, dgvCLF.RowCount - 1).Value = ARRAY_PUNTOS_JORNADA(jor, 0).sPun
                        End Select
                    Next
                    ' fila tracks the row the next option should use, so the next option knows it
                    ' must add a row.
                    fila = fila + 1
                End If

                'PUNTO PUESTO
                If chkPto = True Then
                    ' Without a points row fila is still the player's row and the position row
                    ' reuses it; after a points row fila exceeds the last row and a new row is
                    ' added.
                    If fila > dgvCLF.RowCount - 1 Then dgvCLF.Rows.Add()
                    dgvCLF.Item(3, dgvCLF.RowCount - 1).Value = "Puesto"
                    For jor = 1 To iJor
                        dgvCLF.Item(3 + jor, dgvCLF.RowCount - 1).Value = ARRAY_PUNTOS_JORNADA(jor, 0).sPto
                    Next
                    fila = fila + 1
                End If

                'SUMA
                If chkSum = True Then
                    If fila > dgvCLF.RowCount - 1 Then dgvCLF.Rows.Add()
                    dgvCLF.Item(3, dgvCLF.RowCount - 1).Value = "Suma"
                    ' The sum row shows a running total: points "25", "-", "20" give 25, 25 and
                    ' 45, because non-numeric cells add nothing.
                    iSumaPuntos = 0
                    For jor = 1 To iJor
                        If IsNumeric(ARRAY_PUNTOS_JORNADA(jor, 0).sPun) = True Then
                            ' CShort rounds a tenths value such as "12.5" to a whole number before
                            ' adding.
                            iSumaPuntos = iSumaPuntos + CShort(ARRAY_PUNTOS_JORNADA(jor, 0).sPun)
                        End If

                        'PUNTOS ADICIONALES DEL GP SIGUIENTE
                        Select Case cbDep.SelectedItem.indice
                            Case 111
                                If IsNumeric(ARRAY_PUNTOS_JORNADA(jor, 1).sPun) = True Then
                                    iSumaPuntos = iSumaPuntos + CShort(ARRAY_PUNTOS_JORNADA(jor, 1).sPun)
                                End If
                        End Select

                        ' Every matchday cell receives the total up to that matchday, including
                        ' matchdays without points.
                        dgvCLF.Item(3 + jor, dgvCLF.RowCount - 1).Value = Trim(iSumaPuntos)
                    Next
                End If

        End Select

        'VALOR DEVUELTO
        CSF_Sacar_Puntos_Carreras_SUM = puntos

    End Function

    ''' <summary>
    ''' Rebuilds ARRAY_PUNTOS_JORNADA for one player: slot 0 of matchday jor gets position and
    ''' points from the history results, and slot 1 stays "-".
    ''' </summary>
    Public Sub CSF_Sacar_Puntos_Carreras_Jornada_Motor(ByVal iCom As Integer, ByVal iJor As Short, ByVal idJug As Integer, ByVal idEqu As Integer)
        Dim rs As ADODB.Recordset
        Dim pun As String, jor As Short

        'MOTO
        ReDim ARRAY_PUNTOS_JORNADA(iJor, 2)

        'LLENAR ARRAY
        For jor = 1 To iJor
            ' ReDim without Preserve drops the previous player's values; matchdays 1 to iJor are
            ' set to "-" so a race without a result shows a dash.
            ARRAY_PUNTOS_JORNADA(jor, 0).sPto = "-"
            ARRAY_PUNTOS_JORNADA(jor, 1).sPto = "-"
            ARRAY_PUNTOS_JORNADA(jor, 0).sPun = "-"
            ARRAY_PUNTOS_JORNADA(jor, 1).sPun = "-"
        Next


        ''''''''''''''''''''''''''''''''''''''''
        ' PUNTOS DEL JUGADOR
        ''''''''''''''''''''''''''''''''''''''''
        sql = "SELECT Jornada, Puesto, Puntos FROM " & PREFIX_TABLA_HIS & "Resultados"
        ' Reads every history result of this player in the selected season and division, one row
        ' per matchday.
        sql = sql & " WHERE temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND Modalidad = " & Trim(CShort(txt_Division.Text))
        sql = sql & "   AND NidJugador = " & Trim(idJug)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Do While Not rs.EOF

            ' Same tenths formatting as the total column: 180 gives "18", 185 gives "18.5".
            pun = Trim(rs.Fields("Puntos").Value \ 10)
            If rs.Fields("Puntos").Value Mod 10 <> 0 Then
                pun = pun & "." & Trim(rs.Fields("Puntos").Value Mod 10)
            End If

            ' The matchday value is used directly as the array index, so it must lie between 0 and
            ' iJor.
            ARRAY_PUNTOS_JORNADA(rs.Fields("Jornada").Value, 0).sPto = rs.Fields("Puesto").Value
            ARRAY_PUNTOS_JORNADA(rs.Fields("Jornada").Value, 0).sPun = pun

            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

        ''''''''''''''''''''''''''''''''''''''''
        ' PUNTOS ADICIONALES A OTRA JORNADA
        ''''''''''''''''''''''''''''''''''''''''
        Select Case cbDep.SelectedItem.indice
            ' Sport index 111 has no extra step here, so slot 1 keeps the "-" set above.
            Case 111
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the columns of dataGrid as 52 read-only centered columns named c0 to c51, then
    ''' labels them for test 101 (players) or 104 (teams).
    ''' </summary>
    Public Sub Sacar_Cabeceras(ByVal dataGrid As DataGridView, ByVal idPruebaUnico As Short)
        Dim jor As Short, iCol As Short
        Dim col As Short
        Dim numColGP As Integer = 50

        ' Removal is by name, which works only when the existing columns are the c0, c1, ...
        ' columns created by this method.
        If dataGrid.ColumnCount > 0 Then
            For iCol = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(iCol))
            Next
        End If

        dataGrid.RowHeadersVisible = False

        ' The grid is read-only and users cannot add, delete or reorder, so column positions stay
        ' as the loaders expect.
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' numColGP + 1 gives columns c0 to c51, so matchday cells at 3 plus jor fit for up to 48
        ' matchdays.
        For col = 0 To numColGP + 1

            dataGrid.Columns.Add("c" & Trim(col), "c" & Trim(col))
            dataGrid.Columns(col).Width = 40

            ' Division 10 and sport index 111 get 60-pixel columns instead of 40; the fixed widths
            ' set after the loop still override columns 0, 1 and 3.
            Select Case CShort(txt_Division.Text)
                Case 10
                    dataGrid.Columns(col).Width = 60
            End Select
            Select Case cbDep.SelectedItem.indice
                Case 111
                    dataGrid.Columns(col).Width = 60
            End Select

            dataGrid.Columns(col).SortMode = DataGridViewColumnSortMode.NotSortable
            dataGrid.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        Next

        ' Only codes 101 and 104 set headers; any other code leaves the default names c0, c1, and
        ' so on.
        Select Case idPruebaUnico
            Case 101
                dataGrid.Columns(0).HeaderText = "Puesto"
                dataGrid.Columns(1).HeaderText = "Jugador"
                dataGrid.Columns(2).HeaderText = "Puntos"
                dataGrid.Columns(3).HeaderText = "Tipo"

                ' Matchday headers are numbered for the first 30 matchdays only; later columns
                ' keep their default names.
                For jor = 1 To 30
                    dataGrid.Columns(3 + jor).HeaderText = Trim(jor)
                Next

            Case 104

                dataGrid.Columns(0).HeaderText = "Puesto"
                dataGrid.Columns(1).HeaderText = "Equipo"
                dataGrid.Columns(2).HeaderText = "Puntos"


                For jor = 1 To 30
                    dataGrid.Columns(3 + jor).HeaderText = Trim(jor)
                Next

        End Select

        ' The position column gets 50 pixels and the name column 150 pixels, wider than the
        ' matchday columns.
        dataGrid.Columns(0).Width = 50
        dataGrid.Columns(1).Width = 150

        dataGrid.Columns(3).Width = 50

        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The total column stands out in sky blue, and Clasificacion_Pilotos skips it when shading
        ' blocks so the color stays.
        dataGrid.Columns(2).DefaultCellStyle.BackColor = Color.SkyBlue

    End Sub

End Class

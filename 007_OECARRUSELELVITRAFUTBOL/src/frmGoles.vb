Public Class frmGoles

    ''' <summary>
    ''' Set to False at the start of Actualizar_Resultado_MySQL and to True only in its Catch block;
    ''' btnResultado_Click reads it right after that call to decide whether to stop before
    ''' generating XML.
    ''' </summary>
    Private bErrorResultado As Boolean

    Private Sub frmGoles_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Centres this form over frmCHK. For example, with frmCHK at Top 100 and Height 800 and
        ' this form 400 high, Top becomes 100 + (800 - 400) / 2 = 300; Left is worked out the same
        ' way from the widths.
        Me.Top = frmCHK.Top + (frmCHK.Height - Me.Height) / 2
        Me.Left = frmCHK.Left + (frmCHK.Width - Me.Width) / 2
        ' txtJug sits where cbJug is, so the two can be swapped by visibility when the player is
        ' typed by hand (cbOpcJug option 4).
        txtJug.Left = cbJug.Left

        ' A single style object is assigned as DefaultCellStyle to every match header row, so
        ' changing it changes all of them at once.
        amarillo_CellStyle.BackColor = Color.LemonChiffon

        ' Each addLista takes a display text and two numbers. The code later reads them back as
        ' nombre, indice and indice2, and the action and part handlers compare indice with the
        ' codes stored in the grid.
        cbAcc.Items.Clear()
        cbAcc.Items.Add(New addLista("Gol", 1, 0))
        cbAcc.Items.Add(New addLista("Gol de penalti", 4, 0))
        cbAcc.Items.Add(New addLista("Gol en propia puerta", 3, 0))
        cbAcc.Items.Add(New addLista("Tarjeta Roja", 2, 0))

        ' The indice of each part (1 to 4) is what gets stored in the Parte field, and
        ' dgvGoles_CellClick finds the item again by comparing indice with the stored value.
        cbPar.Items.Clear()
        cbPar.Items.Add(New addLista("1ª parte", 1, 0))
        cbPar.Items.Add(New addLista("2ª parte", 2, 0))
        cbPar.Items.Add(New addLista("1ª p.prórroga", 3, 0))
        cbPar.Items.Add(New addLista("2ª p.prórroga", 4, 0))

        ' The indice values 1 to 4 drive every Select Case on cbOpcJug: 1 to 3 fill cbJug from the
        ' database, and 4 switches to the free-text txtJug, giving a manual player a negative id.
        cbOpcJug.Items.Clear()
        cbOpcJug.Items.Add(New addLista("Sacar Jugadores del Equipo", 1, 0))
        cbOpcJug.Items.Add(New addLista("Sacar Jugadores delraNex del Equipo", 2, 0))
        cbOpcJug.Items.Add(New addLista("Sacar todos los Jugadores (no recomendado)", 3, 0))
        cbOpcJug.Items.Add(New addLista("Introducir el Jugador manualmente", 4, 0))
        ' Setting the index here fires cbOpcJug_SelectedIndexChanged, but that handler leaves at
        ' once because no team is selected yet.
        cbOpcJug.SelectedIndex = 0

        ' Round mode builds a taller read-only grid with the editing groups hidden; match mode
        ' keeps them visible. Any other iProcedencia value leaves the grid without columns.
        Select Case iProcedencia
            Case COD_PANTALLA_CARRUSEL_GRID_JORNADA
                Me.dgvGoles.Top = Me.GroupRes.Top
                ' The grid takes over the space of the two hidden groups by moving up to GroupRes
                ' and growing by both their heights.
                Me.dgvGoles.Height = Me.dgvGoles.Height + Me.GroupGol.Height + Me.GroupRes.Height
                Sacar_Cabeceras_Grid_Goleadores_Jornada(dgvGoles)
                Sacar_Partidos_Calendario_MySQL()

                Me.GroupGol.Visible = False
                Me.GroupRes.Visible = False
                Me.chkBorrardas.Visible = False

            Case COD_PANTALLA_CARRUSEL_GRID_PARTIDOS
                ' The order matters: Cargar_Equipos reads row 0 of dgvGoles, which only exists
                ' once Sacar_Goleadores_Partidos_MySQL has loaded the match header row.
                Sacar_Cabeceras_Grid_Goleadores_Partido(dgvGoles)
                Sacar_Goleadores_Partidos_MySQL()
                Me.chkBorrardas.Visible = True
                Me.GroupRes.Visible = True
                Me.GroupGol.Visible = True
                Call Cargar_Equipos()
        End Select

    End Sub

    ''' <summary>
    ''' Fills cbEqu with the two teams of the loaded match. Each item stores its own team id as
    ''' indice and the opposing team id as indice2; own-goal handling relies on indice2.
    ''' </summary>
    Public Sub Cargar_Equipos()

        Me.cbEqu.Items.Clear()
        cbEqu.Items.Add(New addLista(Me.dgvGoles(COL_GOL_PAR_LOC, 0).Value, Me.dgvGoles(COL_GOL_PAR_IDLOC, 0).Value, Me.dgvGoles(COL_GOL_PAR_IDVIS, 0).Value))
        cbEqu.Items.Add(New addLista(Me.dgvGoles(COL_GOL_PAR_VIS, 0).Value, Me.dgvGoles(COL_GOL_PAR_IDVIS, 0).Value, Me.dgvGoles(COL_GOL_PAR_IDLOC, 0).Value))

    End Sub

    ''' <summary>
    ''' Lists every match of the competition row chosen in frmCHK.dgvCompe for the current round and
    ''' phase. For each match it adds a yellow header row with names, score and state, followed by
    ''' that match's active actions from Sacar_Partidos_Calendario_Goleadores.
    ''' </summary>
    Public Sub Sacar_Partidos_Calendario_MySQL()
        Dim rsCal As ADODB.Recordset
        Dim sDefTotl As String = ""
        Dim idDeleted As Short = -1

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(frmCHK.dgvCompe(COL_COM_IDCOMPE, iLineaCompe).Value)
        ' The window covers the carrusel date after midnight plus the next day before 01:00. Times
        ' are compared as HHMM text, so for example Hora '0045' on the next day is included and
        ' '0130' is not.
        sql = sql & "   AND ((Fecha = '" & sFechaCarrusel & "' AND Hora > '0000') OR (Fecha = '" & sFechaCarruselMasUno & "' AND Hora < '0100'))"
        sql = sql & "   AND Jornada = " & Trim(frmCHK.dgvCompe(4, iLineaCompe).Value)
        sql = sql & "   AND CodFase = " & Trim(frmCHK.dgvCompe(5, iLineaCompe).Value)
        sql = sql & " ORDER BY Fecha, Hora"

        rsCal = New ADODB.Recordset
        rsCal.Open(sql, bdMySQL)

        Me.dgvGoles.Rows.Clear()

        Do While rsCal.EOF = False

            Me.dgvGoles.Rows.Add()
            Me.dgvGoles(COL_GOL_JOR_LOC, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("nbLoc").Value)
            Me.dgvGoles(COL_GOL_JOR_RES, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("ResLoc").Value) & " - " & Trim(rsCal.Fields("ResVis").Value)
            Me.dgvGoles(COL_GOL_JOR_VIS, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("nbVis").Value)
            ' idEstado is used directly as an index into array_EST_GS to get the state text.
            Me.dgvGoles(COL_GOL_JOR_EST, Me.dgvGoles.Rows.Count - 1).Value = Trim(array_EST_GS(rsCal.Fields("idEstado").Value))
            Me.dgvGoles.Rows(Me.dgvGoles.Rows.Count - 1).DefaultCellStyle = amarillo_CellStyle
            ' Over the yellow row style, the cell at column index 3 of each header row is painted
            ' red.
            Me.dgvGoles.Rows(Me.dgvGoles.Rows.Count - 1).Cells(3).Style.BackColor = Color.Red
            ' Called while rsCal still sits on the current match, because the nested query reads
            ' idCompe, idCal, idLoc and idVis from it.
            Call Sacar_Partidos_Calendario_Goleadores(rsCal)
            rsCal.MoveNext()
        Loop

        rsCal.Close()
        rsCal = Nothing

        If Me.dgvGoles.Rows.Count > 0 Then
            ' Clears the default selection of the first cell so that no row looks picked after
            ' loading.
            Me.dgvGoles(0, 0).Selected = False
        End If

    End Sub

    ''' <summary>
    ''' Appends one grid row per active goal or red card of the match under rsCal's cursor, ordered
    ''' by part, minute and idCarrusel. Only rows with idEstado 0 are read, so rows marked 999 never
    ''' show in round mode. It uses the shared rsCrr recordset and closes it before returning.
    ''' </summary>
    Public Sub Sacar_Partidos_Calendario_Goleadores(ByVal rsCal As ADODB.Recordset)
        Dim sTipAcc As String = ""

        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCompe = " & Trim(rsCal.Fields("idCompe").Value)
        sql = sql & "   AND idCal   = " & Trim(rsCal.Fields("idCal").Value)
        sql = sql & "   AND idAccion IN (" & Trim(COD_ACCION_GOL_NORMAL) & "," & Trim(COD_ACCION_GOL_PENALTY) & "," & Trim(COD_ACCION_GOL_PROPIA_PUERTA) & "," & Trim(COD_ACCION_TARJETA_ROJA) & ")"
        sql = sql & "   AND idEstado = 0"
        sql = sql & " ORDER BY Parte, Minuto, idCarrusel"

        rsCrr = New ADODB.Recordset
        rsCrr.Open(sql, bdMySQL)

        ' A match with no actions still gets one empty row after its header, which keeps
        ' consecutive matches apart.
        If rsCrr.EOF = True Then
            Me.dgvGoles.Rows.Add()
        End If

        Do While rsCrr.EOF = False

            Me.dgvGoles.Rows.Add()
            ' Every row starts as "GARBETO" and becomes "ELVITRA" only when idCalElvitra is above 0.
            ' The GARBETO rows are painted red further down.
            Me.dgvGoles(COL_GOL_JOR_TIP, Me.dgvGoles.Rows.Count - 1).Value = "GARBETO"

            If Not IsDBNull(rsCrr.Fields("idCalElvitra").Value) Then
                If rsCrr.Fields("idCalElvitra").Value > 0 Then
                    Me.dgvGoles(COL_GOL_JOR_TIP, Me.dgvGoles.Rows.Count - 1).Value = "ELVITRA"
                End If
            End If

            sTipAcc = ""
            Select Case rsCrr.Fields("idAccion").Value
                Case COD_ACCION_GOL_PROPIA_PUERTA
                    ' The suffix is added to the player name, so a penalty goal appears as "Name
                    ' (p)" and an own goal as "Name (pp)".
                    sTipAcc = " (pp)"
                Case COD_ACCION_GOL_PENALTY
                    sTipAcc = " (p)"
            End Select

            ' The player name goes under the Local or the Visitante column according to which team
            ' id the action carries. For own goals that is the team credited with the goal,
            ' because the stored idEquipo is the opponent's (see btnAñadir_Click).
            If rsCrr.Fields("idEquipo").Value = rsCal.Fields("idLoc").Value Then
                Me.dgvGoles(COL_GOL_JOR_LOC, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("nbJugador").Value) & sTipAcc
            End If
            If rsCrr.Fields("idEquipo").Value = rsCal.Fields("idVis").Value Then
                Me.dgvGoles(COL_GOL_JOR_VIS, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("nbJugador").Value) & sTipAcc
            End If
            ' In round mode the Resultado column of an action row shows the minute and part, e.g.
            ' 23 in part 2 becomes "23'  (2ªP)".
            Me.dgvGoles(COL_GOL_JOR_RES, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("Minuto").Value) & "'  (" & Trim(rsCrr.Fields("Parte").Value) & "ªP)"
            Me.dgvGoles(COL_GOL_JOR_IDEQU, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idEquipo").Value)
            Me.dgvGoles(COL_GOL_JOR_IDJUG, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idJugador").Value)


            If Me.dgvGoles(COL_GOL_JOR_TIP, Me.dgvGoles.Rows.Count - 1).Value = "GARBETO" Then
                Me.dgvGoles(COL_GOL_JOR_TIP, Me.dgvGoles.Rows.Count - 1).Style.BackColor = Color.Red
                Me.dgvGoles(COL_GOL_JOR_TIP, Me.dgvGoles.Rows.Count - 1).Style.ForeColor = Color.White
            End If
            rsCrr.MoveNext()

        Loop

        rsCrr.Close()
        rsCrr = Nothing

    End Sub

    ''' <summary>
    ''' Loads the single match at iLineaParti of frmCHK.dgvPar into the grid and into the score
    ''' boxes, then lists all its goals and red cards, including ones marked 999. The header row
    ''' gets "Añadir" in both button columns and idCarrusel "0", which dgvGoles_CellClick uses to
    ''' enter add mode. It also counts active goals and warns when they do not match ResLoc +
    ''' ResVis.
    ''' </summary>
    Public Sub Sacar_Goleadores_Partidos_MySQL()
        Dim iLinCom As Short = iLineaCompe
        Dim rsCal As ADODB.Recordset
        Dim iCompe As Integer
        Dim iCodCal As Integer
        Dim rTotl As Short = 0
        Dim cont As Short = 0

        cont = 0

        iCodCal = frmCHK.dgvPar(COL_PAR_IDCAL, iLineaParti).Value
        iCompe = frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value

        Me.dgvGoles.Rows.Clear()

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCompe)
        sql = sql & "   AND idCal = " & Trim(iCodCal)

        rsCal = New ADODB.Recordset
        rsCal.Open(sql, bdMySQL)

        Do While rsCal.EOF = False

            Me.dgvGoles.Rows.Add()
            Me.dgvGoles(COL_GOL_PAR_BTNMOD, Me.dgvGoles.Rows.Count - 1).Value = "Añadir"
            Me.dgvGoles(COL_GOL_PAR_BTNDEL, Me.dgvGoles.Rows.Count - 1).Value = "Añadir"
            Me.dgvGoles(COL_GOL_PAR_LOC, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("nbLoc").Value)
            Me.dgvGoles(COL_GOL_PAR_RES, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("ResLoc").Value) & " - " & Trim(rsCal.Fields("ResVis").Value)
            Me.dgvGoles(COL_GOL_PAR_VIS, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("nbVis").Value)
            Me.dgvGoles(COL_GOL_PAR_EST, Me.dgvGoles.Rows.Count - 1).Value = Trim(array_EST_GS(rsCal.Fields("idEstado").Value))
            Me.dgvGoles(COL_GOL_PAR_IDLOC, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("idLoc").Value)
            Me.dgvGoles(COL_GOL_PAR_IDVIS, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("idVis").Value)
            Me.dgvGoles(COL_GOL_PAR_IDCAL, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCal.Fields("idCal").Value)
            ' The "0" idCarrusel marks the header row as the add row; action rows carry their real
            ' idCarrusel.
            Me.dgvGoles(COL_GOL_PAR_IDCRR, Me.dgvGoles.Rows.Count - 1).Value = "0"
            Me.dgvGoles.Rows(Me.dgvGoles.Rows.Count - 1).DefaultCellStyle = amarillo_CellStyle

            ' Expected goal count for the check at the end. With a 2-1 score, rTotl is 3. If the
            ' query returned more than one match, only the last one's total would stay here.
            rTotl = rsCal.Fields("ResLoc").Value + rsCal.Fields("ResVis").Value
            Me.txt_nbLoc.Text = Trim(rsCal.Fields("nbLoc").Value)
            Me.txt_nbVis.Text = Trim(rsCal.Fields("nbVis").Value)
            Me.txt_ResLoc.Text = Trim(rsCal.Fields("ResLoc").Value)
            Me.txt_ResVis.Text = Trim(rsCal.Fields("ResVis").Value)
            ' The penalty boxes are loaded here and written back as they stand by
            ' Actualizar_Resultado_MySQL, so any edit made to them before btnResultado is pressed
            ' becomes part of the saved result.
            Me.txt_PenLoc.Text = Trim(rsCal.Fields("PenLoc").Value)
            Me.txt_PenVis.Text = Trim(rsCal.Fields("PenVis").Value)

            sql = "SELECT * FROM Carrusel"
            sql = sql & " WHERE idCompe = " & Trim(iCompe)
            sql = sql & "   AND idCal   = " & Trim(iCodCal)
            ' Unlike the round-mode query, this one does not filter on idEstado, so deleted
            ' actions are loaded too and hidden or shown further down.
            sql = sql & "   AND idAccion IN (" & Trim(COD_ACCION_GOL_NORMAL) & "," & Trim(COD_ACCION_GOL_PENALTY) & "," & Trim(COD_ACCION_GOL_PROPIA_PUERTA) & "," & Trim(COD_ACCION_TARJETA_ROJA) & ")"
            sql = sql & " ORDER BY Parte, Minuto, idCarrusel"

            rsCrr = New ADODB.Recordset
            rsCrr.Open(sql, bdMySQL)

            If rsCrr.EOF = True Then
                Me.dgvGoles.Rows.Add()
            End If

            Do While rsCrr.EOF = False

                Me.dgvGoles.Rows.Add()
                Me.dgvGoles(COL_GOL_PAR_BTNMOD, Me.dgvGoles.Rows.Count - 1).Value = "Modificar"
                Me.dgvGoles(COL_GOL_PAR_BTNDEL, Me.dgvGoles.Rows.Count - 1).Value = "Eliminar"
                Me.dgvGoles(COL_GOL_PAR_TIP, Me.dgvGoles.Rows.Count - 1).Value = "GARBETO"

                If Not IsDBNull(rsCrr.Fields("idCalElvitra").Value) Then
                    If rsCrr.Fields("idCalElvitra").Value > 0 Then
                        Me.dgvGoles(COL_GOL_PAR_TIP, Me.dgvGoles.Rows.Count - 1).Value = "ELVITRA"
                    End If
                End If

                Select Case rsCrr.Fields("idAccion").Value
                    ' All three goal kinds are shown as "GOL", but only those with idEstado 0 add
                    ' to cont. Red cards are never counted, so with a 1-0 score, one active goal
                    ' and one red card, cont is 1 and matches rTotl.
                    Case COD_ACCION_GOL_NORMAL, COD_ACCION_GOL_PENALTY, COD_ACCION_GOL_PROPIA_PUERTA
                        Me.dgvGoles(COL_GOL_PAR_ACC, Me.dgvGoles.Rows.Count - 1).Value = "GOL"
                        Select Case rsCrr.Fields("idEstado").Value
                            Case 0
                                cont = cont + 1
                        End Select
                    Case COD_ACCION_TARJETA_ROJA
                        Me.dgvGoles(COL_GOL_PAR_ACC, Me.dgvGoles.Rows.Count - 1).Value = "ROJA"
                    Case 999
                End Select

                ' Rows marked 999 get "BORRADO " put in front of their action text, e.g. "BORRADO
                ' GOL".
                If rsCrr.Fields("idEstado").Value = 999 Then
                    Me.dgvGoles(COL_GOL_PAR_ACC, Me.dgvGoles.Rows.Count - 1).Value = "BORRADO " + Me.dgvGoles(COL_GOL_PAR_ACC, Me.dgvGoles.Rows.Count - 1).Value
                End If

                Dim sTipoAcc As String = ""
                Select Case rsCrr.Fields("idAccion").Value
                    Case COD_ACCION_GOL_PROPIA_PUERTA
                        sTipoAcc = " (pp)"
                    Case COD_ACCION_GOL_PENALTY
                        sTipoAcc = " (p)"
                End Select

                If rsCrr.Fields("idEquipo").Value = rsCal.Fields("idLoc").Value Then
                    Me.dgvGoles(COL_GOL_PAR_LOC, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("nbJugador").Value) & sTipoAcc
                End If
                If rsCrr.Fields("idEquipo").Value = rsCal.Fields("idVis").Value Then
                    Me.dgvGoles(COL_GOL_PAR_VIS, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("nbJugador").Value) & sTipoAcc
                End If
                ' Mid keeps at most the first four characters of Parte, so a part value of 2 shows
                ' as "23'  (2)".
                Me.dgvGoles(COL_GOL_PAR_RES, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("Minuto").Value) & "'  (" & Mid(rsCrr.Fields("Parte").Value, 1, 4) & ")"
                Me.dgvGoles(COL_GOL_PAR_IDEQU, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idEquipo").Value)
                Me.dgvGoles(COL_GOL_PAR_IDJUG, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idJugador").Value)
                ' The bare player name is kept apart from the display text with the suffix.
                ' dgvGoles_CellClick copies it into txtJug for players entered by hand.
                Me.dgvGoles(COL_GOL_PAR_NOMJUG, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("nbJugador").Value)
                Me.dgvGoles(COL_GOL_PAR_IDCAL, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idCal").Value)
                Me.dgvGoles(COL_GOL_PAR_IDCRR, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idCarrusel").Value)
                ' Hidden key columns (action code, state, part, minute) are what
                ' dgvGoles_CellClick reads back to refill the editors, so they must hold the raw
                ' stored values, not display text.
                Me.dgvGoles(COL_GOL_PAR_IDGOL, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idAccion").Value)
                Me.dgvGoles(COL_GOL_PAR_IDEST, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("idEstado").Value)
                Me.dgvGoles(COL_GOL_PAR_PAR, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("Parte").Value)
                Me.dgvGoles(COL_GOL_PAR_MIN, Me.dgvGoles.Rows.Count - 1).Value = Trim(rsCrr.Fields("Minuto").Value)

                If Me.dgvGoles(COL_GOL_PAR_TIP, Me.dgvGoles.Rows.Count - 1).Value = "GARBETO" Then
                    Me.dgvGoles(COL_GOL_PAR_TIP, Me.dgvGoles.Rows.Count - 1).Style.BackColor = Color.Red
                    Me.dgvGoles(COL_GOL_PAR_TIP, Me.dgvGoles.Rows.Count - 1).Style.ForeColor = Color.White
                End If
                ' Any state other than 0 hides the row unless chkBorrardas is ticked, which
                ' matches what chkBorrardas_CheckedChanged later toggles for 999 rows.
                Select Case rsCrr.Fields("idEstado").Value
                    Case 0
                    Case Else
                        Me.dgvGoles.Rows(dgvGoles.Rows.Count - 1).Visible = chkBorrardas.Checked
                End Select
                rsCrr.MoveNext()

            Loop

            rsCrr.Close()
            rsCrr = Nothing

            rsCal.MoveNext()
        Loop

        rsCal.Close()
        rsCal = Nothing

        If Me.dgvGoles.RowCount > 0 Then
            Me.dgvGoles(0, 0).Selected = False
        End If

        ' Compares the stored score with the active goals counted above. For example, a 2-1 score
        ' with only two active goal rows gives 3 against 2 and shows the critical message.
        If rTotl <> cont Then
            MsgBox("NO COINCIDE EL TOTAL DE GOLES DEL RESULTADO CON EL NÚMERO DE GOLEADORES", MsgBoxStyle.Critical, "")
        End If

        ' Clears the calendar-update option on every load. Because Marcar_Partido calls this
        ' method after each add, modify and delete, chkCAL has to be ticked again for each action
        ' that should change the score.
        chkCAL.Checked = False

    End Sub

    ''' <summary>
    ''' Rebuilds dgvGoles with the round-mode layout. Any columns named "C" plus an index are
    ''' removed first, then columns 0 to COL_GOL_JOR_NUM_COLUMNAS inclusive are added, which is one
    ''' more than that constant, all read-only and not sortable.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Grid_Goleadores_Jornada(ByVal dataGrid As System.Windows.Forms.DataGridView)

        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        ' Added columns are named "c" plus the index; this name is what the removal loop above
        ' matches on when the grid is rebuilt.
        For i = 0 To COL_GOL_JOR_NUM_COLUMNAS
            dataGrid.Columns.Add("c" & Trim(i), "c" & Trim(i))
            dataGrid.Columns(i).Width = 100
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dataGrid.Columns(COL_GOL_JOR_TIP).HeaderText = "Tipo"
        dataGrid.Columns(COL_GOL_JOR_LOC).HeaderText = "Local"
        dataGrid.Columns(COL_GOL_JOR_RES).HeaderText = "Resultado"
        dataGrid.Columns(COL_GOL_JOR_VIS).HeaderText = "Visitante"
        dataGrid.Columns(COL_GOL_JOR_EST).HeaderText = "Estado"
        dataGrid.Columns(COL_GOL_JOR_IDEQU).HeaderText = "idEquipo"
        dataGrid.Columns(COL_GOL_JOR_IDJUG).HeaderText = "idJugador"

        ' The Tipo column, whose cells are painted red for GARBETO rows, is hidden in this layout.
        dataGrid.Columns(COL_GOL_JOR_TIP).Visible = False

        dataGrid.Columns(COL_GOL_JOR_LOC).Width = 200
        dataGrid.Columns(COL_GOL_JOR_RES).Width = 200
        dataGrid.Columns(COL_GOL_JOR_VIS).Width = 200

        dataGrid.Columns(COL_GOL_JOR_LOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(COL_GOL_JOR_VIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        Call Prohibir_Sort_DataGrig(dataGrid)

    End Sub

    ''' <summary>
    ''' Rebuilds dgvGoles with the match-mode layout. The column array has COL_GOL_PAR_NUM_COLUMNAS
    ''' + 1 slots; the modify and delete slots are button columns and the rest are text columns,
    ''' named "C" plus the index. All are added in one AddRange so the indexes match the
    ''' COL_GOL_PAR_ constants.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Grid_Goleadores_Partido(ByVal dataGrid As System.Windows.Forms.DataGridView)
        Dim i As Integer
        Dim dgColumn(COL_GOL_PAR_NUM_COLUMNAS) As System.Windows.Forms.DataGridViewColumn

        If dataGrid.ColumnCount > 0 Then
            For j = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(j))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        For i = 0 To COL_GOL_PAR_NUM_COLUMNAS
            Select Case i
                ' The button cells take their caption from the cell value ("Añadir", "Modificar",
                ' "Eliminar"). dgvGoles_CellClick only acts when one of these two columns is
                ' clicked.
                Case COL_GOL_PAR_BTNMOD, COL_GOL_PAR_BTNDEL
                    dgColumn(i) = New System.Windows.Forms.DataGridViewButtonColumn
                Case Else
                    dgColumn(i) = New System.Windows.Forms.DataGridViewTextBoxColumn
            End Select
            dgColumn(i).Name = "C" & Trim(i)
            dgColumn(i).Width = 100
        Next
        dataGrid.Columns.AddRange(dgColumn)

        dataGrid.Columns(COL_GOL_PAR_ACC).HeaderText = "Acción"
        dataGrid.Columns(COL_GOL_PAR_TIP).HeaderText = "Tipo"
        dataGrid.Columns(COL_GOL_PAR_LOC).HeaderText = "Local"
        dataGrid.Columns(COL_GOL_PAR_RES).HeaderText = "Resultado"
        dataGrid.Columns(COL_GOL_PAR_VIS).HeaderText = "Visitante"
        dataGrid.Columns(COL_GOL_PAR_EST).HeaderText = "Estado"
        dataGrid.Columns(COL_GOL_PAR_IDEQU).HeaderText = "idEquipo"
        dataGrid.Columns(COL_GOL_PAR_IDJUG).HeaderText = "idJugador"
        dataGrid.Columns(COL_GOL_PAR_IDLOC).HeaderText = "id Loc"
        dataGrid.Columns(COL_GOL_PAR_IDVIS).HeaderText = "id Vis"
        dataGrid.Columns(COL_GOL_PAR_IDCAL).HeaderText = "id Cal"
        dataGrid.Columns(COL_GOL_PAR_IDCRR).HeaderText = "id Crr"

        dataGrid.Columns(COL_GOL_PAR_EST).Width = 50
        dataGrid.Columns(COL_GOL_PAR_TIP).Width = 50

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        For i = 0 To dataGrid.ColumnCount - 1
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        dataGrid.Columns(COL_GOL_PAR_LOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(COL_GOL_PAR_VIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dataGrid.Columns(COL_GOL_PAR_TIP).Visible = False

        Call Prohibir_Sort_DataGrig(dataGrid)

    End Sub

    ''' <summary>
    ''' Sets every column of the given grid to NotSortable, so clicking a header never reorders
    ''' rows; the handlers depend on each match header row coming before its action rows.
    ''' </summary>
    Public Sub Prohibir_Sort_DataGrig(ByVal dataGrid As System.Windows.Forms.DataGridView)
        Dim i As Integer

        For i = 0 To dataGrid.Columns.Count - 1
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    ''' <summary>
    ''' In match mode, a click on a button cell resets the editors, decides the mode (add for
    ''' idCarrusel 0, modify or delete otherwise) and enables the matching controls and button. It
    ''' then selects the row's action, team, player, part and minute. The click row is kept in the
    ''' shared iLineaGol, which the button handlers and cbAcc_SelectedIndexChanged read later. In
    ''' round mode clicks do nothing.
    ''' </summary>
    Private Sub dgvGoles_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvGoles.CellClick
        Dim iFila As Integer
        Dim iColu As Integer
        Dim i As Integer
        Dim idCarr As Integer
        Dim bEncontrado As Boolean
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer

        iFila = Me.dgvGoles.CurrentCell.RowIndex
        iColu = Me.dgvGoles.CurrentCell.ColumnIndex
        ' Every other handler on this form reads the selected action row through iLineaGol, so it
        ' is set before any early exit.
        iLineaGol = iFila

        Select Case iProcedencia
            Case COD_PANTALLA_CARRUSEL_GRID_JORNADA

            Case Else
                Select Case iColu
                    Case COL_GOL_PAR_BTNMOD, COL_GOL_PAR_BTNDEL

                        btnAñadir.Visible = False
                        btnModificar.Visible = False
                        btnEliminar.Visible = False
                        ' The three buttons are stacked in the same spot; only the one for the
                        ' current mode is made visible below.
                        btnAñadir.Top = btnEliminar.Top
                        btnModificar.Top = btnEliminar.Top
                        cbAcc.SelectedIndex = -1
                        cbEqu.SelectedIndex = -1
                        cbJug.SelectedIndex = -1
                        cbPar.SelectedIndex = -1
                        cbAcc.BackColor = Color.White
                        cbEqu.BackColor = Color.White
                        cbJug.BackColor = Color.White
                        ' Clearing the combos here fires their SelectedIndexChanged handlers;
                        ' cbEqu's handler also clears cbJug.
                        cbMin.Value = 0

                        idCarr = dgvGoles(COL_GOL_PAR_IDCRR, iFila).Value
                        ' idCarrusel 0 is the match header row, so both of its button cells open
                        ' add mode with every editor empty and enabled.
                        Select Case idCarr
                            Case 0
                                Select Case iColu
                                    Case COL_GOL_PAR_BTNMOD, COL_GOL_PAR_BTNDEL
                                        btnAñadir.Visible = True
                                        cbAcc.Enabled = True
                                        cbEqu.Enabled = True
                                        cbJug.Enabled = True
                                        cbPar.Enabled = True
                                        cbMin.Enabled = True
                                End Select
                                Exit Sub
                        End Select

                        Select Case iColu
                            Case COL_GOL_PAR_BTNMOD
                                btnModificar.Visible = True
                                cbAcc.Enabled = True
                                ' The team cannot be changed when modifying. Switching between
                                ' goal kinds still moves the team selection through
                                ' cbAcc_SelectedIndexChanged.
                                cbEqu.Enabled = False
                                cbJug.Enabled = True
                                cbPar.Enabled = True
                                cbMin.Enabled = True

                            Case COL_GOL_PAR_BTNDEL
                                btnEliminar.Visible = True
                                cbAcc.Enabled = False
                                cbEqu.Enabled = False
                                cbJug.Enabled = False
                                cbPar.Enabled = False
                                cbMin.Enabled = False
                            Case Else
                                Exit Sub
                        End Select

                        ' Picks the action item whose indice equals the stored action code.
                        ' Selecting it fires cbAcc_SelectedIndexChanged, which may already move
                        ' the team selection based on the same row.
                        For i = 0 To cbAcc.Items.Count
                            If Me.dgvGoles(COL_GOL_PAR_IDGOL, iFila).Value = cbAcc.Items(i).indice Then
                                cbAcc.SelectedIndex = i
                                Exit For
                            End If
                        Next

                        ' Selecting a team fires cbEqu_SelectedIndexChanged, which reloads cbJug
                        ' with the chosen player source. That is why the team is chosen before the
                        ' player search below.
                        Select Case Me.dgvGoles(COL_GOL_PAR_IDGOL, iFila).Value
                            Case COD_ACCION_GOL_NORMAL, COD_ACCION_GOL_PENALTY, COD_ACCION_GOL_TANDA_PENALTIES, COD_ACCION_TARJETA_ROJA
                                For i = 0 To cbEqu.Items.Count - 1
                                    If Me.dgvGoles(COL_GOL_PAR_IDEQU, iFila).Value = cbEqu.Items(i).indice Then
                                        cbEqu.SelectedIndex = i
                                        Exit For
                                    End If
                                Next

                            ' An own-goal row stores the credited team, so the team shown is the
                            ' other one, the player's own team. Saving again stores that item's
                            ' indice2, which gives back the same credited team.
                            Case COD_ACCION_GOL_PROPIA_PUERTA
                                For k = 0 To cbEqu.Items.Count - 1
                                    If Me.dgvGoles(COL_GOL_PAR_IDEQU, iFila).Value <> cbEqu.Items(k).indice Then
                                        cbEqu.SelectedIndex = k
                                        Exit For
                                    End If
                                Next
                        End Select

                        ' A negative idJugador means the player was typed by hand when added (see
                        ' Sacar_Minimo_idJugador). Such rows switch to the text box and option 4
                        ' instead of searching cbJug.
                        Select Case CInt(Me.dgvGoles(COL_GOL_PAR_IDJUG, iFila).Value)
                            Case Is < 0
                                cbJug.Visible = False
                                txtJug.Visible = True
                                ' Option 4 is index 3. Setting it fires
                                ' cbOpcJug_SelectedIndexChanged, which ends with cbJug hidden and
                                ' txtJug shown as well.
                                cbOpcJug.SelectedIndex = 3
                                txtJug.Text = Trim(Me.dgvGoles(COL_GOL_PAR_NOMJUG, iFila).Value)
                                txtNidJug.Text = Trim(Me.dgvGoles(COL_GOL_PAR_IDJUG, iFila).Value)
                            Case Else
                                bEncontrado = False
                                For j = 0 To cbJug.Items.Count - 1
                                    If Me.dgvGoles(COL_GOL_PAR_IDJUG, iFila).Value = cbJug.Items(j).indice Then
                                        cbJug.SelectedIndex = j
                                        bEncontrado = True
                                        Exit For
                                    End If
                                Next

                                ' The player must be in the list that the team selection loaded.
                                ' If the player option does not include that player, the message
                                ' appears and cbJug stays empty, so Chequear_Campos will refuse to
                                ' save.
                                If bEncontrado = False Then
                                    MsgBox("ERROR. No Encuentra el Jugador con ID=" & Trim(Me.dgvGoles(COL_GOL_PAR_IDJUG, iFila).Value), MsgBoxStyle.Critical)
                                End If
                        End Select

                        For m = 0 To cbPar.Items.Count
                            If Me.dgvGoles(COL_GOL_PAR_PAR, iFila).Value = cbPar.Items(m).indice Then
                                cbPar.SelectedIndex = m
                                Exit For
                            End If
                        Next

                        ' The minute is restored last. A stored minute of 0 would make
                        ' Chequear_Campos reject a later modify.
                        cbMin.Value = Me.dgvGoles(COL_GOL_PAR_MIN, iFila).Value

                    Case Else
                        MsgBox("DEBE PULSAR EN LOS BOTONES [AÑADIR], [MODIFICAR] o [ELEMINAR] DE LA FILA CORRESPONDIENTE", MsgBoxStyle.Information, "")

                End Select
        End Select

    End Sub

    Private Sub dgvGoles_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvGoles.CellContentClick

    End Sub

    ''' <summary>
    ''' When a team is chosen, loads the players for it according to cbOpcJug: 1 the team's own
    ''' squad, 2 every player of the team's country, 3 every player with no country filter. Option 4
    ''' loads nothing because the name is typed.
    ''' </summary>
    Private Sub cbEqu_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEqu.SelectedIndexChanged

        Me.cbJug.SelectedIndex = -1

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        ' The country is worked out and kept in sPaisEquipoGol before loading, so option 2 can use
        ' it now and cbOpcJug_SelectedIndexChanged can reuse it later without another query.
        sPaisEquipoGol = Sacar_Pais_Equipo()

        Select Case cbOpcJug.SelectedItem.indice
            Case 1
                Call Sacar_Jugadores()
            Case 2
                Call Sacar_Jugadores_Drasara(sPaisEquipoGol)
            Case 3
                Call Sacar_Jugadores_Drasara("")
        End Select

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Warns when a red card is picked while bActualizarRojas is False. It then moves the team
    ''' selection when the chosen goal kind differs in side from the action stored in the clicked
    ''' row (iLineaGol), so the saved idEquipo keeps crediting the same team.
    ''' </summary>
    Private Sub cbAcc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbAcc.SelectedIndexChanged
        Dim i As Integer
        Dim h As Integer
        Dim k As Integer
        Dim m As Integer

        If cbAcc.SelectedIndex < 0 Then
            Exit Sub
        End If

        If bActualizarRojas = False And cbAcc.Items(cbAcc.SelectedIndex).indice = COD_ACCION_TARJETA_ROJA Then
            MsgBox("¡¡¡ OJO !!! AL INICIO DEL PROGRAMA SE INDICÓ QUE NO SE ACTUALIZAN LAS TARJETAS ROJAS", MsgBoxStyle.Exclamation, "")
        End If

        i = 0

        ' Only rows that already hold a goal are handled. The add row has no action code, so
        ' nothing moves there, and a stored red card leaves the team as it is.
        Select Case Me.dgvGoles(COL_GOL_PAR_IDGOL, iLineaGol).Value
            Case COD_ACCION_GOL_NORMAL, COD_ACCION_GOL_PENALTY
                Select Case Trim(cbAcc.Items(cbAcc.SelectedIndex).indice)
                    ' Changing a normal goal by team A into an own goal selects the item whose
                    ' indice is not A, that is team B. B's indice2 is A, so the record still
                    ' credits A while the player list now shows B's players.
                    Case COD_ACCION_GOL_PROPIA_PUERTA
                        For h = 0 To cbEqu.Items.Count
                            If Me.dgvGoles(COL_GOL_PAR_IDEQU, iLineaGol).Value <> cbEqu.Items(h).indice Then
                                Me.cbJug.SelectedIndex = -1
                                cbEqu.SelectedIndex = h
                                Exit For
                            End If
                        Next

                    Case COD_ACCION_GOL_NORMAL, COD_ACCION_GOL_PENALTY
                        For h = 0 To cbEqu.Items.Count
                            If Me.dgvGoles(COL_GOL_PAR_IDEQU, iLineaGol).Value = cbEqu.Items(h).indice Then
                                Me.cbJug.SelectedIndex = -1
                                cbEqu.SelectedIndex = h
                                Exit For
                            End If
                        Next

                End Select

            Case COD_ACCION_GOL_PROPIA_PUERTA
                Select Case Trim(cbAcc.Items(cbAcc.SelectedIndex).indice)
                    ' Going back from an own goal (credited team A stored) to a normal goal
                    ' selects team A itself again.
                    Case COD_ACCION_GOL_NORMAL, COD_ACCION_GOL_PENALTY
                        For k = 0 To cbEqu.Items.Count
                            If Me.dgvGoles(COL_GOL_PAR_IDEQU, iLineaGol).Value = cbEqu.Items(k).indice Then
                                Me.cbJug.SelectedIndex = -1
                                cbEqu.SelectedIndex = k
                                Exit For
                            End If
                        Next
                    Case COD_ACCION_GOL_PROPIA_PUERTA
                        For m = 0 To cbEqu.Items.Count
                            If Me.dgvGoles(COL_GOL_PAR_IDEQU, iLineaGol).Value <> cbEqu.Items(m).indice Then
                                Me.cbJug.SelectedIndex = -1
                                cbEqu.SelectedIndex = m
                                Exit For
                            End If
                        Next

                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Fills cbJug with the players of the selected team, by idEquipo for club matches or by
    ''' idEquipoSeleccion for national-team matches, depending on the team type column of the
    ''' current frmCHK.dgvPar row.
    ''' </summary>
    Public Sub Sacar_Jugadores()

        If cbEqu.SelectedIndex < 0 Then
            Exit Sub
        End If

        sql = "SELECT nbJugador, idJugador, Dorsal FROM Jugadores"

        Select Case CShort(frmCHK.dgvPar(COL_PAR_IDTIPOEQU, iLineaParti).Value)
            Case ID_TIPO_EQUI_COMP
                sql = sql & " WHERE idEquipo = " & Trim(cbEqu.Items(cbEqu.SelectedIndex).indice)
                sql = sql & " ORDER BY nbJugador"
            Case ID_TIPO_EQUI_SELC
                sql = sql & " WHERE idEquipoSeleccion = " & Trim(cbEqu.Items(cbEqu.SelectedIndex).indice)
                sql = sql & " ORDER BY nbJugador"
        End Select

        Dim rsJug As ADODB.Recordset

        rsJug = New ADODB.Recordset
        rsJug.Open(sql, bdMySQL)

        cbJug.Items.Clear()
        Do While rsJug.EOF = False
            ' Each item stores the player name, idJugador as indice and Dorsal as indice2; the add
            ' and modify handlers write those three back into the Carrusel row.
            Call cbJug.Items.Add(New addLista(Trim(rsJug.Fields("nbJugador").Value), rsJug.Fields("idJugador").Value, rsJug.Fields("Dorsal").Value))
            rsJug.MoveNext()
        Loop

        rsJug.Close()
        rsJug = Nothing

    End Sub

    ''' <summary>
    ''' Returns the Pais of the team selected in cbEqu, or an empty string when no team is selected
    ''' or the team has no row in Equipos.
    ''' </summary>
    Public Function Sacar_Pais_Equipo() As String
        Dim rsPaiEqu As ADODB.Recordset

        Sacar_Pais_Equipo = ""

        If cbEqu.SelectedIndex < 0 Then
            Exit Function
        End If

        sql = "SELECT Pais FROM Equipos"
        sql = sql & " WHERE idEquipo = " & Trim(cbEqu.Items(cbEqu.SelectedIndex).indice)

        rsPaiEqu = New ADODB.Recordset
        rsPaiEqu.Open(sql, bdMySQL)

        If rsPaiEqu.EOF = False Then
            Sacar_Pais_Equipo = rsPaiEqu.Fields("Pais").Value
        End If

        rsPaiEqu.Close()
        rsPaiEqu = Nothing

    End Function

    ''' <summary>
    ''' Fills cbJug from the whole Jugadores table for idDeporte 1, filtered by country only when
    ''' sPais is not blank. Passing "" therefore lists every player of that sport.
    ''' </summary>
    Public Sub Sacar_Jugadores_Drasara(ByVal sPais As String)

        If cbEqu.SelectedIndex < 0 Then
            Exit Sub
        End If

        sql = "SELECT * FROM Jugadores"
        sql = sql & " WHERE idDeporte = 1"
        If Trim(sPais) <> "" Then
            ' Backslashes are doubled before single quotes are doubled, so the quote escaping is
            ' not affected; a country such as O'X becomes O''X inside the literal.
            sql = sql & " AND Pais = '" & Replace(Replace(Trim(sPais), "\", "\\"), "'", "''") & "'"
        End If
        sql = sql & " ORDER BY nbJugador"

        Dim rsJug As ADODB.Recordset

        rsJug = New ADODB.Recordset
        rsJug.Open(sql, bdMySQL)

        cbJug.Items.Clear()
        Do While rsJug.EOF = False
            cbJug.Items.Add(New addLista(Trim(rsJug.Fields("nbJugador").Value), rsJug.Fields("idJugador").Value, rsJug.Fields("Dorsal").Value))
            rsJug.MoveNext()
        Loop

        rsJug.Close()
        rsJug = Nothing

    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default, marks the clicked Carrusel row as deleted and,
    ''' for goals with chkCAL ticked, takes one goal off the stored team's score. It then
    ''' regenerates XML, writes a log line and reloads the grid.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim rsGol As ADODB.Recordset
        Dim sDescrip As String = ""
        Dim idEquipo As Integer
        Dim sNbJug As String
        Dim sDesPar As String
        Dim bActuPosiCla As Boolean
        Dim iReoc As Integer
        Dim iRet As Integer

        bActuPosiCla = False

        iRet = MsgBox("¿ ESTÁ SEGURO QUE DESEA ELIMINAR ESTA ACCIÓN ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")
        If iRet = vbNo Then
            Exit Sub
        End If

        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCarrusel = " & Trim(Me.dgvGoles(COL_GOL_PAR_IDCRR, iLineaGol).Value)

        rsGol = New ADODB.Recordset
        ' Opened with a dynamic cursor and optimistic locking because the row is changed and saved
        ' through this recordset with Update.
        rsGol.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rsGol.EOF = True Then
            MsgBox("ERROR. No encuentra el Gol con ID " & Trim(Me.dgvGoles(COL_GOL_PAR_IDCRR, iLineaGol).Value), MsgBoxStyle.Critical, "")
            rsGol.Close()
            rsGol = Nothing
            Exit Sub
        End If

        ' 999 is the deleted state that the grid shows as "BORRADO" and hides unless chkBorrardas
        ' is ticked.
        rsGol.Fields("idEstado").Value = 999
        rsGol.Fields("Identificador").Value = CShort(0)
        ' The stamp is built as yyyyMMdd-HHmmss followed by the operation tag, Nid_Usuario and
        ' Maquina, e.g. 20xx0315-214502-ELVITRA-BAJA_MANUAL-user-host.
        rsGol.Fields("UsrBaja").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                                        Format(My.Computer.Clock.LocalTime.Month, "00") & _
                                        Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                                        Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                        Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                        Format(My.Computer.Clock.LocalTime.Second, "00") & _
                                        "-ELVITRA-BAJA_MANUAL-" & Nid_Usuario & "-" & Maquina

        sNbJug = Trim(rsGol.Fields("nbJugador").Value)
        ' Read before the recordset is closed. The team is taken from the stored row, not from
        ' the combo.
        idEquipo = rsGol.Fields("idEquipo").Value

        rsGol.Update()
        rsGol.Close()
        rsGol = Nothing

        ' The branch follows cbAcc, which dgvGoles_CellClick filled from the row. A red card never
        ' touches the score; a goal changes it only when chkCAL is ticked, and gets a different
        ' reoc code otherwise.
        Select Case cbAcc.SelectedItem.indice
            Case COD_ACCION_TARJETA_ROJA
                iReoc = COD_ACCION_ELIMINAR_ACCION_ROJA
            Case Else
                If chkCAL.Checked = True Then
                    iReoc = COD_ACCION_ELIMINAR_ACCION_GOL
                    sDesPar = String.Format("{0:00000}", CInt(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value))
                    ' The -1 lowers ResLoc or ResVis, whichever belongs to idEquipo. The returned
                    ' flag tells Marcar_Ficheros_Xml whether the match outcome changed, e.g.
                    ' removing the only goal of a 1-0 turns a home win into a draw and returns
                    ' True.
                    bActuPosiCla = Actualizar_Calendario_MySQL(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, idEquipo, -1)
                Else
                    iReoc = COD_ACCION_BORRADO_NO_MARCA_RESULTADO
                End If
        End Select

        Call Marcar_Ficheros_Xml(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, iReoc, 0, bActuPosiCla)

        Call Sacar_Ficheros_Xml(frmCHK.lstXmlGen)

        ' Builds the log line from the editor selections. For an own goal the team in brackets is
        ' the one picked in cbEqu, the player's side, not the credited team.
        sDescrip = "-BAJA-" + UCase(cbAcc.SelectedItem.nombre) + "-MANUAL-"
        If chkCAL.Checked = True Then
            sDescrip &= "SI actualiza CAL -"
        Else
            sDescrip &= "NO actualiza CAL -"
        End If
        sDescrip += frmCHK.dgvPar(COL_PAR_LOC, iLineaParti).Value + " - "
        sDescrip += frmCHK.dgvPar(COL_PAR_VIS, iLineaParti).Value
        If cbJug.SelectedIndex >= 0 Then
            sDescrip = sDescrip & " [ " & Trim(cbJug.Items(cbJug.SelectedIndex).nombre)
        End If
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_GOL_PENALTY
                sDescrip &= " (p)"
            Case COD_ACCION_GOL_PROPIA_PUERTA
                sDescrip &= " (pp)"
        End Select
        sDescrip = sDescrip & " (" & Trim(cbEqu.Items(cbEqu.SelectedIndex).nombre) & ")"
        sDescrip &= " ]"
        Call Grabar_Log_Goleadores(sDescrip)

        '--- Marcar el color del acontecimiento y del partido
        Call Marcar_Partido()

        MsgBox("LA ACCIÓN HA SIDO ELIMINADA Y SE HAN GENERADO LOS XML", MsgBoxStyle.Information, "")

        Call Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Replaces an action by inserting a copy of the original Carrusel row with the edited fields
    ''' and marking the original as deleted. When chkCAL is ticked it moves a goal off the original
    ''' team and onto the new one. Two log lines record the removed and the added version.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        Dim rsCrrNew As ADODB.Recordset
        Dim rsCrrUpd As ADODB.Recordset
        Dim sDescrip As String = ""
        Dim iReoc As Short
        Dim idEquipo As Integer = 0
        Dim idEquiOri As Integer
        Dim sDesPar As String
        Dim sDescOri As String
        Dim sDescDel As String = ""
        Dim sNbJugOri As String = ""
        Dim sFecHor As String
        Dim bActuPosiCla As Boolean
        Dim i As Integer

        sDescOri = ""
        bActuPosiCla = False

        If Chequear_Campos() = False Then
            Exit Sub
        End If

        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCarrusel = " & Trim(Me.dgvGoles(COL_GOL_PAR_IDCRR, iLineaGol).Value)

        rsCrrUpd = New ADODB.Recordset
        rsCrrUpd.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rsCrrUpd.EOF = True Then
            MsgBox("ERROR. No encuentra el Gol con ID " & Trim(Me.dgvGoles(COL_GOL_PAR_IDCRR, iLineaGol).Value), MsgBoxStyle.Critical, "")
            rsCrrUpd.Close()
            rsCrrUpd = Nothing
            Exit Sub
        End If

        ' An empty updatable recordset on the same table is opened only so that AddNew can create
        ' the copy.
        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCarrusel = 0"

        rsCrrNew = New ADODB.Recordset
        rsCrrNew.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rsCrrNew.AddNew()

        ' Copies the original row field by field by position, skipping fields whose names start
        ' with "s_" and the idCarrusel key. This works because both recordsets come from SELECT *
        ' on the same table and so have the same column order.
        For i = 0 To rsCrrNew.Fields.Count - 1
            If Mid(rsCrrNew.Fields(i).Name, 1, 2) <> "s_" And UCase(rsCrrNew.Fields(i).Name) <> "IDCARRUSEL" Then
                rsCrrNew.Fields(i).Value = rsCrrUpd.Fields(i).Value
            End If
        Next

        ' The team to store follows the same rule as when adding: own goals store indice2, the
        ' opponent of the team picked. iReoc set here is replaced by the calendar block below.
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_GOL_NORMAL
                iReoc = COD_ACCION_ELIMINAR_ACCION_GOL
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Gol"
            Case COD_ACCION_GOL_PENALTY
                iReoc = COD_ACCION_ELIMINAR_ACCION_GOL
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Gol de Penalty"
            Case COD_ACCION_GOL_TANDA_PENALTIES
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Gol Tanda de Penaltis"
            Case COD_ACCION_GOL_PROPIA_PUERTA
                iReoc = COD_ACCION_ELIMINAR_ACCION_GOL
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice2
                sDescrip = "Gol Propia Puerta"
            Case COD_ACCION_TARJETA_ROJA
                iReoc = COD_ACCION_ELIMINAR_ACCION_ROJA
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Tarjeta Roja"
        End Select

        rsCrrNew.Fields("idAccion").Value = Trim(Me.cbAcc.Items(cbAcc.SelectedIndex).indice)
        rsCrrNew.Fields("idEquipo").Value = Trim(idEquipo)

        ' For a hand-typed player, the id comes from txtNidJug, which dgvGoles_CellClick filled
        ' with the row's existing negative id, so a manual player keeps the id it was given.
        Select Case cbOpcJug.SelectedItem.indice
            Case 4
                rsCrrNew.Fields("nbJugador").Value = Trim(txtJug.Text)
                rsCrrNew.Fields("idJugador").Value = Trim(txtNidJug.Text)
                rsCrrNew.Fields("Dorsal").Value = 0
            Case Else
                rsCrrNew.Fields("nbJugador").Value = Trim(Me.cbJug.Items(cbJug.SelectedIndex).nombre)
                rsCrrNew.Fields("idJugador").Value = Trim(Me.cbJug.Items(cbJug.SelectedIndex).indice)
                rsCrrNew.Fields("Dorsal").Value = Trim(Me.cbJug.Items(cbJug.SelectedIndex).indice2)
        End Select

        rsCrrNew.Fields("Minuto").Value = Trim(Me.cbMin.Value)
        rsCrrNew.Fields("Parte").Value = Trim(Me.cbPar.Items(cbPar.SelectedIndex).indice)
        rsCrrNew.Fields("idEvento").Value = " "
        rsCrrNew.Fields("idCalElvitra").Value = 0
        ' The copy is stored with idCalElvitra 0, so it always shows as GARBETO, whatever the
        ' original was.
        rsCrrNew.Fields("Identificador").Value = IDENTIFICADOR_GARBETO_MOD_ALTA
        ' sFecHor is kept so that the new row's UsrAlta and the original's UsrBaja carry the same
        ' timestamp.
        sFecHor = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                  Format(My.Computer.Clock.LocalTime.Month, "00") & _
                  Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                  Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                  Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                  Format(My.Computer.Clock.LocalTime.Second, "00")
        rsCrrNew.Fields("UsrAlta").Value = sFecHor & "-ELVITRA-MOD-MANUAL-" & Nid_Usuario & "-" & Maquina

        rsCrrNew.Update()
        rsCrrNew.Close()
        rsCrrNew = Nothing

        '--------------------------------------------------------------------------------------
        '   ACTUALIZAR CALENDARIO    ACTUALIZAR CALENDARIO
        '--------------------------------------------------------------------------------------
        sDesPar = String.Format("{0:00000}", CInt(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value))
        ' The original goal is taken off first, from the team stored in its row.
        If chkCAL.Checked = True And rsCrrUpd.Fields("idAccion").Value <> COD_ACCION_TARJETA_ROJA Then
            bActuPosiCla = Actualizar_Calendario_MySQL(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, rsCrrUpd.Fields("idEquipo").Value, -1)
        End If
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_TARJETA_ROJA
                iReoc = COD_ACCION_ELIMINAR_ACCION_ROJA
            Case Else
                ' The new goal is added to idEquipo after the old one was taken off. For example,
                ' moving the only goal of a 1-0 from the home to the away side gives 0-0 after the
                ' first call and 0-1 after the second; the flags are ORed, so any change of
                ' outcome is reported.
                If chkCAL.Checked = True Then
                    iReoc = COD_ACCION_ELIMINAR_ACCION_GOL
                    bActuPosiCla = Actualizar_Calendario_MySQL(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, idEquipo, 1) Or bActuPosiCla
                Else
                    iReoc = COD_ACCION_BORRADO_NO_MARCA_RESULTADO
                End If
        End Select

        '--------------------------------------------------------------------------------------
        '   Marcar registro modificado como borrado
        '--------------------------------------------------------------------------------------
        rsCrrUpd.Fields("idEstado").Value = 999
        rsCrrUpd.Fields("Identificador").Value = CShort(0)
        rsCrrUpd.Fields("UsrBaja").Value = sFecHor & "-ELVITRA-MOD-MANUAL-" & Nid_Usuario & "-" & Maquina

        ' Read before Update and Close, while the original row is still open. idEquiOri receives
        ' the original action code, and the log below branches on it as such.
        sNbJugOri = Trim(rsCrrUpd.Fields("nbJugador").Value)
        idEquiOri = Trim(rsCrrUpd.Fields("idAccion").Value)
        ' idEquipo is reused here for the original stored team, so the loop below can find that
        ' team's name in cbEqu for the removal log line.
        idEquipo = rsCrrUpd.Fields("idEquipo").Value

        rsCrrUpd.Update()
        rsCrrUpd.Close()
        rsCrrUpd = Nothing

        Call Marcar_Ficheros_Xml(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, iReoc, 0, bActuPosiCla)

        Call Sacar_Ficheros_Xml(frmCHK.lstXmlGen)

        Select Case idEquiOri
            Case COD_ACCION_TARJETA_ROJA
                sDescOri = "-MODIF-BAJA-T.ROJA-MANUAL-"
            Case Else
                sDescOri = "-MODIF-BAJA-GOL-MANUAL-"
        End Select
        sDescOri += frmCHK.dgvPar(COL_PAR_LOC, iLineaParti).Value + " - "
        sDescOri += frmCHK.dgvPar(COL_PAR_VIS, iLineaParti).Value
        sDescOri = sDescOri & " [ " & Trim(sNbJugOri)
        Select Case idEquiOri
            Case COD_ACCION_GOL_PENALTY
                sDescOri &= " (p)"
            Case COD_ACCION_GOL_PROPIA_PUERTA
                sDescOri &= " (pp)"
        End Select
        For i = 0 To cbEqu.Items.Count - 1
            If cbEqu.Items(i).indice = idEquipo Then
                sDescOri = sDescOri & " (" & Trim(cbEqu.Items(i).nombre) & ")"
                Exit For
            End If
        Next
        sDescOri &= " ]"
        Call Grabar_Log_Goleadores(sDescOri)

        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_TARJETA_ROJA
                sDescOri = "-MODIF-ALTA-T.ROJA-MANUAL-"
            Case Else
                sDescOri = "-MODIF-ALTA-GOL-MANUAL-"
        End Select
        sDescOri += frmCHK.dgvPar(COL_PAR_LOC, iLineaParti).Value + " - "
        sDescOri += frmCHK.dgvPar(COL_PAR_VIS, iLineaParti).Value
        ' The addition log line takes the player from the text box for manual entries and from
        ' cbJug otherwise, matching what was written to the new row.
        Select Case cbOpcJug.SelectedItem.indice
            Case 4
                sDescOri = sDescOri & " [ " & Trim(txtJug.Text)
            Case Else
                sDescOri = sDescOri & " [ " & Trim(Me.cbJug.Items(cbJug.SelectedIndex).nombre)
        End Select
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_GOL_PENALTY
                sDescOri &= " (p)"
            Case COD_ACCION_GOL_PROPIA_PUERTA
                sDescOri &= " (pp)"
        End Select
        sDescOri = sDescOri & " (" & Trim(cbEqu.Items(cbEqu.SelectedIndex).nombre) & ")"
        sDescOri &= " ]"
        Call Grabar_Log_Goleadores(sDescOri)

        '--- Marcar el color del acontecimiento y del partido
        Call Marcar_Partido()

        MsgBox("EL GOL / T.ROJA HA SIDO MODIFICADO Y SE HAN GENERADO LOS XML", MsgBoxStyle.Information, "")

        Call Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Inserts a new goal or red card for the current match from the editors. When chkCAL is ticked
    ''' and the action is a goal, it adds one to the credited team's score, then regenerates XML,
    ''' logs and reloads the grid.
    ''' </summary>
    Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click
        Dim rsGol As ADODB.Recordset
        Dim sDescrip As String = ""
        Dim iReoc As Short
        Dim idEquipo As Integer = 0
        Dim sDesPar As String
        Dim sDescOri As String
        Dim sLocVis As String = ""
        Dim sNbJug As String = ""
        Dim bActuPosiCla As Boolean

        sDescOri = ""

        bActuPosiCla = False

        If Chequear_Campos() = False Then
            Exit Sub
        End If

        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCarrusel = 0"

        rsGol = New ADODB.Recordset
        rsGol.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rsGol.AddNew()

        ' Every column except those starting with "s_" is first set to the value
        ' Inicializar_Valores_ADODB gives for its field, so nothing is left unset before the
        ' specific fields below are filled.
        For i = 0 To rsGol.Fields.Count - 1
            If Mid(rsGol.Fields(i).Name, 1, 2) <> "s_" Then
                rsGol.Fields(i).Value = Inicializar_Valores_ADODB(rsGol.Fields(i))
            End If
        Next

        rsGol.Fields("FechaReal").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & Format(My.Computer.Clock.LocalTime.Day, "00")
        rsGol.Fields("HoraReal").Value = Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & Format(My.Computer.Clock.LocalTime.Second, "00")
        rsGol.Fields("idCompe").Value = frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value
        ' The Jornada is always copied; CodFase is forced to 0 when the match's phase column holds
        ' "0" and copied otherwise.
        If frmCHK.dgvPar(COL_PAR_CODFAS, iLineaParti).Value = "0" Then
            rsGol.Fields("Jornada").Value = frmCHK.dgvPar(COL_PAR_JOR, iLineaParti).Value
            rsGol.Fields("CodFase").Value = 0
        Else
            rsGol.Fields("Jornada").Value = frmCHK.dgvPar(COL_PAR_JOR, iLineaParti).Value
            rsGol.Fields("CodFase").Value = frmCHK.dgvPar(COL_PAR_CODFAS, iLineaParti).Value
        End If
        rsGol.Fields("idCal").Value = frmCHK.dgvPar(COL_PAR_IDCAL, iLineaParti).Value
        rsGol.Fields("idCalElvitra").Value = frmCHK.dgvPar(COL_PAR_IDCALOP, iLineaParti).Value

        rsGol.Fields("idEvento").Value = "0"

        rsGol.Fields("idDeleted").Value = 0
        rsGol.Fields("idEstado").Value = 0

        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_GOL_NORMAL
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Gol"
            Case COD_ACCION_GOL_PENALTY
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Gol de Penalty"
            Case COD_ACCION_GOL_TANDA_PENALTIES
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Gol Tanda de Penaltis"
            Case COD_ACCION_GOL_PROPIA_PUERTA
                ' For own goals the record stores indice2, the opponent of the team
                ' picked in cbEqu. The own-goal branch in dgvGoles_CellClick depends on this and
                ' selects the team that differs from the stored one.
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice2
                sDescrip = "Gol Propia Puerta"
            Case COD_ACCION_TARJETA_ROJA
                idEquipo = Me.cbEqu.Items(cbEqu.SelectedIndex).indice
                sDescrip = "Tarjeta Roja"
        End Select

        ' Finds which side the stored team is on, using the ids of the header row that was clicked
        ' (iLineaGol), so the log can name the credited team. If neither matches, the log line has
        ' no team.
        Select Case idEquipo
            Case dgvGoles(COL_GOL_PAR_IDLOC, iLineaGol).Value
                sLocVis = "L"
            Case dgvGoles(COL_GOL_PAR_IDVIS, iLineaGol).Value
                sLocVis = "V"
        End Select

        rsGol.Fields("idAccion").Value = Trim(Me.cbAcc.Items(cbAcc.SelectedIndex).indice)
        rsGol.Fields("idEquipo").Value = Trim(idEquipo)
        Select Case cbOpcJug.SelectedItem.indice
            Case 4
                rsGol.Fields("nbJugador").Value = Trim(txtJug.Text)
                ' A typed player gets a new negative id from Sacar_Minimo_idJugador, which keeps
                ' manual players apart from real Jugadores ids and lets dgvGoles_CellClick
                ' recognise them.
                rsGol.Fields("idJugador").Value = Sacar_Minimo_idJugador()
                rsGol.Fields("Dorsal").Value = 0
            Case Else
                rsGol.Fields("nbJugador").Value = Trim(Me.cbJug.Items(cbJug.SelectedIndex).nombre)
                rsGol.Fields("idJugador").Value = Trim(Me.cbJug.Items(cbJug.SelectedIndex).indice)
                rsGol.Fields("Dorsal").Value = Trim(Me.cbJug.Items(cbJug.SelectedIndex).indice2)
        End Select
        ' The player name is saved for the log before the recordset is closed.
        sNbJug = rsGol.Fields("nbJugador").Value
        rsGol.Fields("Minuto").Value = Trim(Me.cbMin.Value)
        rsGol.Fields("Parte").Value = Me.cbPar.Items(cbPar.SelectedIndex).indice
        rsGol.Fields("idEvento").Value = " "
        ' This final 0 overrides the value set above, so the new row is listed as manual
        ' (GARBETO).
        rsGol.Fields("idCalElvitra").Value = 0
        rsGol.Fields("Identificador").Value = IDENTIFICADOR_GARBETO_ALTA
        rsGol.Fields("UsrAlta").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                                        Format(My.Computer.Clock.LocalTime.Month, "00") & _
                                        Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                                        Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                        Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                        Format(My.Computer.Clock.LocalTime.Second, "00") & _
                                        "-ELVITRA-ALT-MANUAL-" & Nid_Usuario & "-" & Maquina
        rsGol.Update()
        rsGol.Close()
        rsGol = Nothing

        '--------------------------------------------------------------------------------------
        '   ACTUALIZAR CALENDARIO    ACTUALIZAR CALENDARIO
        '--------------------------------------------------------------------------------------
        sDesPar = String.Format("{0:00000}", CInt(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value))
        ' Same score rule as in deletion, with +1: a red card never changes the score, and a goal
        ' does only when chkCAL is ticked.
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_TARJETA_ROJA
                iReoc = 1005
            Case Else
                If chkCAL.Checked = True Then
                    iReoc = 1
                    bActuPosiCla = Actualizar_Calendario_MySQL(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, idEquipo, 1)
                Else
                    iReoc = COD_ACCION_BORRADO_NO_MARCA_RESULTADO
                End If
        End Select
        Call Marcar_Ficheros_Xml(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, iReoc, 0, bActuPosiCla)
        Call Sacar_Ficheros_Xml(frmCHK.lstXmlGen)

        '------------------------------------------------------------------------------------------------

        sDescOri = ""
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_TARJETA_ROJA
                sDescOri = "-ALTA-T.ROJA-MANUAL-"
            Case Else
                sDescOri = "-ALTA-GOL-MANUAL-"
                If chkCAL.Checked = True Then
                    sDescOri &= "SI actualiza CAL -"
                Else
                    sDescOri &= "NO actualiza CAL -"
                End If
        End Select

        sDescOri += frmCHK.dgvPar(COL_PAR_LOC, iLineaParti).Value + " - "
        sDescOri += frmCHK.dgvPar(COL_PAR_VIS, iLineaParti).Value
        sDescOri = sDescOri & " [ " & sNbJug
        Select Case cbAcc.Items(cbAcc.SelectedIndex).indice
            Case COD_ACCION_GOL_PENALTY
                sDescOri &= " (p)"
            Case COD_ACCION_GOL_PROPIA_PUERTA
                sDescOri &= " (pp)"
        End Select
        Select Case sLocVis
            Case "L"
                sDescOri += " (" + frmCHK.dgvPar(COL_PAR_LOC, iLineaParti).Value + ")"
            Case "V"
                sDescOri += " (" + frmCHK.dgvPar(COL_PAR_VIS, iLineaParti).Value + ")"
        End Select
        sDescOri &= " ]"
        Call Grabar_Log_Goleadores(sDescOri)

        '--- Marcar el color del acontecimiento y del partido
        Call Marcar_Partido()

        MsgBox("EL GOL / T.ROJA HA SIDO AÑADIDO Y SE HAN GENERADO LOS XML", MsgBoxStyle.Information, "")

        Call Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Returns the next free negative idJugador for the current competition. The starting point is
    ''' -(idCompe × 10000), e.g. -120000 for competition 12. If no negative id lies at or below it,
    ''' the result is that value minus 1 (-120001). Otherwise it is one less than the lowest
    ''' existing one, e.g. -120004 after -120003.
    ''' </summary>
    Public Function Sacar_Minimo_idJugador() As Integer
        Dim rsGoles As ADODB.Recordset

        Sacar_Minimo_idJugador = CInt(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value) * 10000 * -1

        sql = "SELECT MIN(idJugador)"
        sql = sql & " FROM Carrusel"
        sql = sql & " WHERE idCompe = " & Trim(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value)
        sql = sql & "   AND idJugador < 0"

        rsGoles = New ADODB.Recordset
        rsGoles.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rsGoles.EOF = False Then
            If Not IsDBNull(rsGoles.Fields(0).Value) Then
                Select Case rsGoles.Fields(0).Value
                    ' A minimum above the starting point (e.g. -5 for competition 12) belongs to
                    ' no range of this shape, so the competition's own range starts at -120001
                    ' instead.
                    Case Is > Sacar_Minimo_idJugador
                        Sacar_Minimo_idJugador = Sacar_Minimo_idJugador - 1
                    Case Else
                        Sacar_Minimo_idJugador = rsGoles.Fields(0).Value - 1
                End Select
            Else
                Sacar_Minimo_idJugador = Sacar_Minimo_idJugador - 1
            End If
        Else
            Sacar_Minimo_idJugador = Sacar_Minimo_idJugador - 1
        End If

        rsGoles.Close()

    End Function

    ''' <summary>
    ''' Adds iGoles (+1 or -1) to the score of the team idEqu in the current match's Calendario row
    ''' and shows the new score in frmCHK.dgvPar. It returns True only when the outcome (home win,
    ''' away win or draw) changed. A team id that matches neither side changes nothing.
    ''' </summary>
    Public Function Actualizar_Calendario_MySQL(ByVal iCom As Integer, ByVal idEqu As Integer, ByVal iGoles As Short) As Boolean
        Dim rsCal As ADODB.Recordset
        Dim sAntLocVis As String = ""
        Dim sActLocVis As String = ""

        Try

            sql = "SELECT * FROM Calendario"
            sql = sql & " WHERE idCal   = " & Trim(frmCHK.dgvPar(COL_PAR_IDCAL, iLineaParti).Value)
            sql = sql & "   AND idCompe = " & Trim(iCom)
            rsCal = New ADODB.Recordset
            rsCal.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rsCal.EOF = False Then
                ' The outcome is coded as GL, GV or E before the change and again after it. For
                ' example, 1-1 (E) plus a home goal gives 2-1 (GL), so the function returns True.
                Select Case rsCal.Fields("ResLoc").Value
                    Case Is > rsCal.Fields("ResVis").Value
                        sAntLocVis = "GL"
                    Case Is < rsCal.Fields("ResVis").Value
                        sAntLocVis = "GV"
                    Case Is = rsCal.Fields("ResVis").Value
                        sAntLocVis = "E"
                End Select
                Select Case rsCal.Fields("idLoc").Value
                    Case idEqu
                        rsCal.Fields("ResLoc").Value = rsCal.Fields("ResLoc").Value + iGoles
                End Select
                Select Case rsCal.Fields("idVis").Value
                    Case idEqu
                        rsCal.Fields("ResVis").Value = rsCal.Fields("ResVis").Value + iGoles
                End Select
                Select Case rsCal.Fields("ResLoc").Value
                    Case Is > rsCal.Fields("ResVis").Value
                        sActLocVis = "GL"
                    Case Is < rsCal.Fields("ResVis").Value
                        sActLocVis = "GV"
                    Case Is = rsCal.Fields("ResVis").Value
                        sActLocVis = "E"
                End Select

                ' When opcQuiniela is 0, the earlier outcome is made equal to the new one, so the
                ' function reports no change for such matches whatever the score.
                If rsCal.Fields("opcQuiniela").Value = 0 Then
                    sAntLocVis = sActLocVis
                End If

                frmCHK.dgvPar(COL_PAR_RES, iLineaParti).Value = Trim(rsCal.Fields("ResLoc").Value) & " - " & Trim(rsCal.Fields("ResVis").Value)
                rsCal.Update()
            End If

            rsCal.Close()
            rsCal = Nothing

        Catch ex As Exception
            Dim sDesc As String

            Try
                sDesc = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                sDesc = sDesc & "idCompe=" & Trim(iCom) & "<BR>"
                sDesc = sDesc & "idEqu=" & Trim(idEqu) & "<BR>"
                sDesc = sDesc & "iGoles=" & Trim(CInt(iGoles)) & "<BR>"

                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A Actualizar_Calendario_MySQL", sDesc)
            Catch
            End Try
        End Try

        ' The comparison runs after the Try block, so its result also depends on how far the
        ' outcome strings had been filled when an error occurred.
        If sAntLocVis = sActLocVis Then
            Actualizar_Calendario_MySQL = False
        Else
            Actualizar_Calendario_MySQL = True
        End If

    End Function

    ''' <summary>
    ''' Reloads this form's grid for the current match and paints the match row in frmCHK.dgvPar
    ''' silver on black, marking it as touched by hand. Each add, modify, delete and result change
    ''' calls it.
    ''' </summary>
    Public Sub Marcar_Partido()
        Dim i As Integer

        Call Sacar_Goleadores_Partidos_MySQL()

        For i = 0 To frmCHK.dgvPar.ColumnCount - 1
            frmCHK.dgvPar(i, iLineaParti).Style.BackColor = Color.Silver
            frmCHK.dgvPar(i, iLineaParti).Style.ForeColor = Color.Black
        Next

    End Sub

    ''' <summary>
    ''' Shows or hides only the rows whose state is 999, following the box. Header rows and active
    ''' actions stay visible.
    ''' </summary>
    Private Sub chkBorrardas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorrardas.CheckedChanged
        Dim i As Integer

        For i = 0 To Me.dgvGoles.RowCount - 1
            Select Case Me.dgvGoles(COL_GOL_PAR_IDEST, i).Value
                Case 999
                    Me.dgvGoles.Rows(i).Visible = Me.chkBorrardas.Checked
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Reloads cbJug for the already chosen team using the new player source, or switches to the
    ''' free-text box for option 4. Without a team it only clears the player selection.
    ''' </summary>
    Private Sub cbOpcJug_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbOpcJug.SelectedIndexChanged

        Me.cbJug.SelectedIndex = -1

        If cbEqu.SelectedIndex < 0 Then
            Exit Sub
        End If

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        ' Both controls are reset to list mode first, so that only option 4 ends with the text box
        ' shown.
        Me.cbJug.Visible = True
        Me.txtJug.Visible = False

        Select Case Me.cbOpcJug.SelectedItem.indice
            Case 1
                Call Sacar_Jugadores()
            Case 2
                Call Sacar_Jugadores_Drasara(sPaisEquipoGol)
            Case 3
                Call Sacar_Jugadores_Drasara("")
            Case 4
                Me.cbJug.Visible = False
                Me.txtJug.Visible = True
        End Select

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies the chosen player's id into txtNidJug. btnModificar_Click reads that box only for
    ''' manual entries, whose id dgvGoles_CellClick sets directly.
    ''' </summary>
    Private Sub cbJug_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbJug.SelectedIndexChanged

        If cbJug.SelectedIndex < 0 Then
            Exit Sub
        End If

        Me.txtNidJug.Text = Trim(Me.cbJug.SelectedItem.indice)

    End Sub

    ''' <summary>
    ''' Checks the editors in this order and stops at the first missing one with a message: action,
    ''' team, player (text for option 4, list otherwise), part, minute. A minute of 0 counts as not
    ''' chosen.
    ''' </summary>
    Public Function Chequear_Campos() As Boolean

        Chequear_Campos = False

        If cbAcc.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR EL TIPO DE GOL o TARJETA ROJA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        Select Case cbOpcJug.SelectedItem.indice
            Case 4
                If Trim(txtJug.Text) = "" Then
                    MsgBox("DEBE ELEGIR UN JUGADOR", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            Case Else
                If cbJug.SelectedIndex < 0 Then
                    MsgBox("DEBE ELEGIR UN JUGADOR", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
        End Select

        If cbPar.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR LA PARTE", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If cbMin.Value = 0 Then
            MsgBox("DEBE ELEGIR EL MINUTO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        Chequear_Campos = True

    End Function

    ''' <summary>
    ''' Empties every editor after a save. Clearing cbEqu fires its handler, which finds no team and
    ''' loads no players. The player option in cbOpcJug is kept.
    ''' </summary>
    Public Sub Limpiar_Campos()

        cbAcc.Text = ""
        cbAcc.SelectedIndex = -1
        cbEqu.Text = ""
        cbEqu.SelectedIndex = -1
        cbPar.Text = ""
        cbPar.SelectedIndex = -1
        cbJug.Text = ""
        cbJug.SelectedIndex = -1
        txtNidJug.Text = ""
        txtJug.Text = ""
        cbMin.Value = 0

    End Sub

    ''' <summary>
    ''' Writes the score and penalty boxes to the current match, regenerates XML with the
    ''' outcome-change flag, logs the old and new score and reloads the grid. Empty penalty boxes
    ''' are set to "0" first so that the write stores numbers.
    ''' </summary>
    Private Sub btnResultado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResultado.Click
        Dim bCambio As Boolean = False
        Dim iReoc As Short
        Dim sDesRes As String
        ' The score shown before the change is captured now, because Actualizar_Resultado_MySQL
        ' overwrites this cell.
        Dim sResult As String = frmCHK.dgvPar(COL_PAR_RES, iLineaParti).Value

        If Trim(txt_PenLoc.Text) = "" Then
            txt_PenLoc.Text = "0"
        End If
        If Trim(txt_PenVis.Text) = "" Then
            txt_PenVis.Text = "0"
        End If

        iReoc = 1

        ' The phase type of the current competition phase is stored in the shared iTipoFase before
        ' the result is written.
        iTipoFase = Sacar_Tipo_Fase_Eliminatoria(CInt(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value), CShort(frmCHK.dgvPar(COL_PAR_CODFAS, iLineaParti).Value))

        bCambio = Actualizar_Resultado_MySQL(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value)

        ' The flag, not the return value, reports failure: after an error the function keeps its
        ' initial True, so only bErrorResultado stops the XML generation here.
        If bErrorResultado = True Then
            MsgBox("ERROR. NO SE HA PODIDO ACTUALIZAR EL RESULTADO", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        Call Marcar_Ficheros_Xml(frmCHK.dgvPar(COL_PAR_IDCOMPE, iLineaParti).Value, iReoc, 0, bCambio)

        Call Sacar_Ficheros_Xml(frmCHK.lstXmlGen)

        sDesRes = ""
        sDesRes = "-CAMBIO RESULTADO-MANUAL-"
        sDesRes += frmCHK.dgvPar(COL_PAR_LOC, iLineaParti).Value + " - "
        sDesRes += frmCHK.dgvPar(COL_PAR_VIS, iLineaParti).Value
        sDesRes = sDesRes & " [ ANTES: " & sResult & "]  "
        sDesRes += " [ AHORA: " + frmCHK.dgvPar(COL_PAR_RES, iLineaParti).Value + "]"
        Call Grabar_Log_Goleadores(sDesRes)

        '--- Marcar el color del acontecimiento y del partido
        Call Marcar_Partido()

        MsgBox("RESULTADO ACTUALIZADO y XML GENERADOS", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Returns the TFases value of the given competition phase from CompeticionesFases, or 0 when
    ''' the phase has no row.
    ''' </summary>
    Public Function Sacar_Tipo_Fase_Eliminatoria(ByVal iCom As Long, ByVal iFas As Integer) As Short
        Dim rsFase As ADODB.Recordset

        sql = "SELECT * FROM CompeticionesFases "
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND CodFase = " & Trim(iFas)

        rsFase = New ADODB.Recordset
        rsFase.Open(sql, bdMySQL)

        If rsFase.EOF = False Then
            Sacar_Tipo_Fase_Eliminatoria = rsFase.Fields("TFases").Value
        Else
            Sacar_Tipo_Fase_Eliminatoria = 0
        End If

        rsFase.Close()
        rsFase = Nothing

    End Function

    ''' <summary>
    ''' Overwrites ResLoc, ResVis, PenLoc and PenVis of the current match with the text boxes,
    ''' updates Clf through Comprobar_Clasificacado_Eliminatoria_MySQL and returns True when the
    ''' outcome changed. Unlike Actualizar_Calendario_MySQL, the outcome here counts penalties.
    ''' </summary>
    Public Function Actualizar_Resultado_MySQL(ByVal iCom As Integer) As Boolean
        Dim rsCal As ADODB.Recordset
        Dim sAntLocVis As String = ""
        Dim sActLocVis As String = ""
        Dim iGolLoc As Short = 0
        Dim iGolVis As Short = 0
        Dim iAntLoc As Integer = 0
        Dim iAntVis As Integer = 0
        Dim iActPenLoc As Short
        Dim iActPenVis As Short
        Dim iAntPenLoc As Short
        Dim iAntPenVis As Short

        Actualizar_Resultado_MySQL = True
        bErrorResultado = False

        Try

            sql = "SELECT * FROM Calendario"
            sql = sql & " WHERE idCal   = " & Trim(frmCHK.dgvPar(COL_PAR_IDCAL, iLineaParti).Value)
            sql = sql & "   AND idCompe = " & Trim(iCom)
            rsCal = New ADODB.Recordset
            rsCal.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rsCal.EOF = False Then
                ' Penalties are added to goals before comparing. For example, 1-1 with penalties
                ' 4-3 gives 5 against 4, coded GL, while 1-1 with no penalties is E.
                Select Case rsCal.Fields("ResLoc").Value + rsCal.Fields("PenLoc").Value
                    Case Is > rsCal.Fields("ResVis").Value + rsCal.Fields("PenVis").Value
                        sAntLocVis = "GL"
                    Case Is < rsCal.Fields("ResVis").Value + rsCal.Fields("PenVis").Value
                        sAntLocVis = "GV"
                    Case Is = rsCal.Fields("ResVis").Value + rsCal.Fields("PenVis").Value
                        sAntLocVis = "E"
                End Select

                rsCal.Fields("ResLoc").Value = Trim(txt_ResLoc.Text)
                rsCal.Fields("ResVis").Value = Trim(txt_ResVis.Text)
                rsCal.Fields("PenLoc").Value = Trim(txt_PenLoc.Text)
                rsCal.Fields("PenVis").Value = Trim(txt_PenVis.Text)

                Select Case rsCal.Fields("ResLoc").Value + rsCal.Fields("PenLoc").Value
                    Case Is > rsCal.Fields("ResVis").Value + rsCal.Fields("PenVis").Value
                        sActLocVis = "GL"
                    Case Is < rsCal.Fields("ResVis").Value + rsCal.Fields("PenVis").Value
                        sActLocVis = "GV"
                    Case Is = rsCal.Fields("ResVis").Value + rsCal.Fields("PenVis").Value
                        sActLocVis = "E"
                End Select

                ' The new values are read back from the fields, so the classification check gets
                ' the numbers as stored, not the raw text.
                iGolLoc = rsCal.Fields("ResLoc").Value
                iGolVis = rsCal.Fields("ResVis").Value
                iActPenLoc = rsCal.Fields("PenLoc").Value
                iActPenVis = rsCal.Fields("PenVis").Value

                rsCal.Fields("Clf").Value = Comprobar_Clasificacado_Eliminatoria_MySQL(rsCal.Fields("idCompe").Value, _
                                                                                       rsCal.Fields("CodFase").Value, _
                                                                                       rsCal.Fields("Jornada").Value, _
                                                                                       rsCal.Fields("idLoc").Value, _
                                                                                       rsCal.Fields("idVis").Value, _
                                                                                       iGolLoc, _
                                                                                       iGolVis, _
                                                                                       iActPenLoc, _
                                                                                       iActPenVis)

                ' As in Actualizar_Calendario_MySQL, an opcQuiniela of 0 hides any change of
                ' outcome, so the function returns False.
                If rsCal.Fields("opcQuiniela").Value = 0 Then
                    sAntLocVis = sActLocVis
                End If

                frmCHK.dgvPar(COL_PAR_RES, iLineaParti).Value = Trim(rsCal.Fields("ResLoc").Value) & " - " & Trim(rsCal.Fields("ResVis").Value)

                rsCal.Update()

            End If

            rsCal.Close()
            rsCal = Nothing

            If sAntLocVis = sActLocVis Then
                Actualizar_Resultado_MySQL = False
            Else
                Actualizar_Resultado_MySQL = True
            End If

        Catch ex As Exception
            Dim sDesc As String

            Try
                sDesc = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                sDesc = sDesc & "idCompe=" & Trim(iCom) & "<BR>"
                sDesc = sDesc & "ResLoc=" & Trim(txt_ResLoc.Text) & "<BR>"
                sDesc = sDesc & "ResVis=" & Trim(txt_ResVis.Text) & "<BR>"
                sDesc = sDesc & "PenLoc=" & Trim(txt_PenLoc.Text) & "<BR>"
                sDesc = sDesc & "PenVis=" & Trim(txt_PenVis.Text) & "<BR>"

                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A Actualizar_Calendario_MySQL", sDesc)
            Catch
            End Try

            ' The error flag is set only after the mail attempt, so btnResultado_Click still sees
            ' it even if mailing fails. The recordset is then handed to Cerrar_Recordset.
            bErrorResultado = True
            Call Cerrar_Recordset(rsCal)
        End Try

    End Function

End Class

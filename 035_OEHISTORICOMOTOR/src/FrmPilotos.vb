''' <summary>
''' Lists the race history of one driver or one team in car or motorcycle racing, in the DG1 grid.
''' Load fills the sport, season and info-type combos and sets the label from the global
''' FormatoProcedencia. Choosing a sport refills cbPiloto and sets sCompesUnicos. A change to
''' cbPiloto, cbTipoInf or cbTem then redraws the grid headers and runs one of four listing methods,
''' picked by info type (above 5 or not) and by FormatoProcedencia. The listings share the global
''' sql string and the bdMySQL connection, and the results listings need a sport chosen first so
''' that sCompesUnicos is filled.
''' </summary>
Public Class FrmPilotos

    Dim iRowSel As Integer
    ''' <summary>
    ''' Comma-separated idCompeUnico values that go straight into the IN(...) of the competition
    ''' subquery in ListarInfo and ListarInfoEquipos. It is only set when a sport is selected in
    ''' cbDep, so it stays empty until then.
    ''' </summary>
    Dim sCompesUnicos As String

    Private Sub FrmPilotos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the top-left corner of the screen.
        Me.Top = 0
        Me.Left = 0

        'Cargamos deportes
        Modulos_sql_deportes.Cargar_Deportes_Combo(cbDep, " AND idConcepto IN(" & Trim(DEPORTE_AUTOMOVILISMO) & "," & Trim(DEPORTE_MOTOCICLISMO) & ")", False)

        'Cargamos temporadas
        CargarTemporadas(cbTem, True)

        ' The category combo is never enabled by this form.
        cbCat.Enabled = False

        ' The results frame stays hidden until a listing first runs, and iRowSel starts with no
        ' row chosen.
        Frame2.Visible = False
        iRowSel = -1

        ' The same global later picks the listing method in each handler. Team mode and driver
        ' mode load a different set of info types into cbTipoInf, and the label shows which kind
        ' of item cbPiloto holds.
        Select Case FormatoProcedencia
            Case FORMATO_PROCEDENCIA_EQUIPO
                Label4.Text = "Equipo"

                'Cargamos tipo info
                Modulos_sql_jugadores.CargarTipoInfo(cbTipoInf, 2)

            Case FORMATO_PROCEDENCIA_PILOTOS
                Label4.Text = "Piloto"

                'Cargamos tipo info
                Modulos_sql_jugadores.CargarTipoInfo(cbTipoInf, 1)
        End Select

    End Sub

    ''' <summary>
    ''' Selecting a sport reloads cbPiloto and picks the competition set that bounds the results
    ''' queries.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged

        ' The index is -1 while the combo is empty or cleared, and SelectedItem would then be
        ' Nothing.
        If cbDep.SelectedIndex > -1 Then
            Select Case FormatoProcedencia
                Case FORMATO_PROCEDENCIA_EQUIPO
                    'Cargamos equipos
                    Modulos_sql_Equipos.Cargar_Equipos_Combo(cbPiloto, cbDep.SelectedItem.indice, "", True)
                Case FORMATO_PROCEDENCIA_PILOTOS
                    'Cargamos jugadores
                    Modulos_sql_jugadores.Cargar_Jugadores_Combo(cbPiloto, cbDep.SelectedItem.indice, "", True)
            End Select

            ' cbDep is loaded with only these two sports, so each selection sets the list. Any
            ' other value would leave the previous list in place.
            Select Case cbDep.SelectedItem.indice
                Case DEPORTE_AUTOMOVILISMO
                    sCompesUnicos = "7303"
                Case DEPORTE_MOTOCICLISMO
                    sCompesUnicos = "7300,7301,7302"
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The cbTipoInf and cbTem handlers below run the same logic, so the grid is rebuilt whichever
    ''' of the three combos changes last. Nothing runs until all three have a selection.
    ''' </summary>
    Private Sub cbPiloto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPiloto.SelectedIndexChanged
        'Cargamos la info para el combo
        If cbPiloto.SelectedIndex > -1 And cbTipoInf.SelectedIndex > -1 And cbTem.SelectedIndex > -1 Then

            ' Season indice 0 stands for all seasons, and the total listing across every season is
            ' refused. Other info types may still use indice 0.
            If (cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_TOTAL And cbTem.SelectedItem.indice = 0) Then
                MsgBox("NO se pueden listar todos la participaciones de todas las temporadas", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Frame2.Visible = True
            ' Info types above 5 are per-circuit records stored as text in Noticias, with their
            ' own column layout and no total. Types 1 to 5 are race results. For example, type 4
            ' in driver mode runs PonerCabecerasDG and then ListarInfo.
            If cbTipoInf.SelectedItem.indice > 5 Then
                'Cargamos el DG
                PonerCabecerasDGRecords()

                Select Case FormatoProcedencia
                    Case FORMATO_PROCEDENCIA_EQUIPO
                        ListarInfoRecordsEquipos()
                    Case FORMATO_PROCEDENCIA_PILOTOS
                        ListarInfoRecords()
                End Select
            Else
                'Cargamos el DG
                PonerCabecerasDG()

                Select Case FormatoProcedencia
                    Case FORMATO_PROCEDENCIA_EQUIPO
                        ListarInfoEquipos()
                    Case FORMATO_PROCEDENCIA_PILOTOS
                        ListarInfo()
                End Select
            End If

        End If
    End Sub

    ''' <summary>
    ''' Column order must match the order in which ListarInfo and ListarInfoEquipos add cells:
    ''' season, round, grand prix (nbLoc), position, points, category, team. The totals read points
    ''' from index 4.
    ''' </summary>
    Sub PonerCabecerasDG()

        DG1.ColumnCount = 7

        DG1.Columns(0).HeaderText = "Temporada"
        DG1.Columns(0).Width = 75

        DG1.Columns(1).HeaderText = "Jornada"
        DG1.Columns(1).Width = 75

        DG1.Columns(2).HeaderText = "Gran Premio"
        DG1.Columns(2).Width = 350

        DG1.Columns(3).HeaderText = "Puesto"
        DG1.Columns(3).Width = 75


        DG1.Columns(4).HeaderText = "Puntos"
        DG1.Columns(4).Width = 75

        DG1.Columns(5).HeaderText = "Categoria"
        DG1.Columns(5).Width = 100

        DG1.Columns(6).HeaderText = "Equipo"
        DG1.Columns(6).Width = 150

        ' With no blank new row, RowCount equals the number of listed records, which the row-count
        ' totals rely on.
        DG1.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Reuses the same seven grid columns with new headers. The records listings add five cells per
    ''' row: circuit, year, time, team and category, so the last two columns stay untitled.
    ''' </summary>
    Sub PonerCabecerasDGRecords()

        DG1.ColumnCount = 7

        DG1.Columns(0).HeaderText = "Circuito"
        DG1.Columns(0).Width = 200

        DG1.Columns(1).HeaderText = "Temporada"
        DG1.Columns(1).Width = 75

        DG1.Columns(2).HeaderText = "Tiempo"
        DG1.Columns(2).Width = 150

        DG1.Columns(3).HeaderText = "Equipo"
        DG1.Columns(3).Width = 200

        DG1.Columns(4).HeaderText = "Categoria"
        DG1.Columns(4).Width = 100

        DG1.Columns(5).HeaderText = ""
        DG1.Columns(5).Width = 75


        DG1.Columns(6).HeaderText = ""
        DG1.Columns(6).Width = 75


        DG1.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Driver results: builds one SQL query from the three combos, adds one grid row per returned
    ''' record, then writes a count or a points sum to TxtTotal.
    ''' </summary>
    Sub ListarInfo()
        Dim i As Integer
        Dim Total As Integer
        Dim rs As New ADODB.Recordset
        Dim objCell As System.Windows.Forms.DataGridViewTextBoxCell
        Dim objRow As System.Windows.Forms.DataGridViewRow
        Dim sIdCompe As String


        ' Clears only the rows, keeping the headers that PonerCabecerasDG has just set.
        DG1.Rows.Clear()

        'Sacamos las competiciones de esas TEMPORADAS
        If cbTem.SelectedItem.indice <> 0 Then
            ' Subquery limiting results to the chosen sport's competitions in one season. With
            ' season 2015 and motorcycling it reads "... WHERE Temporada = 2015 AND idCompeUnico
            ' IN(7300,7301,7302)".
            sIdCompe = "SELECT idCompe FROM CompeticionesUID_Detalle WHERE Temporada = " & Trim(cbTem.SelectedItem.indice) & " AND idCompeUnico IN(" & sCompesUnicos & ")"
        Else
            'NO pasamos temporada xq queremos todo
            sIdCompe = "SELECT idCompe FROM CompeticionesUID_Detalle WHERE idCompeUnico IN(" & sCompesUnicos & ")"
        End If

        ' Outer joins keep a result row even without a matching competition, team or calendar
        ' entry. Those columns then come back null, which is why Temporada, nbLoc and nbEquipo go
        ' through Convert.ToString, turning DBNull into an empty string.
        sql = "SELECT CLP.idCompe, CLP.Puesto, CLP.Puntos, CLP.Jornada, CLP.idEquipo, COM.Temporada, COM.Division, EQU.nbEquipo, CAL.nbLoc FROM ClasificacionPruebas CLP"
        sql = sql & " LEFT OUTER JOIN  Competiciones COM ON  COM.idCompe = CLP.idCompe"
        sql = sql & " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = CLP.idEquipo "
        sql = sql & " LEFT OUTER JOIN Calendario CAL ON CAL.idCompe= CLP.idCompe AND CAL.Jornada = CLP.Jornada "
        ' Results are matched on the driver id held in the selected cbPiloto item.
        sql = sql & " WHERE CLP.idJugador =" & Trim(cbPiloto.SelectedItem.indice)
        ' Each counted type narrows the rows: wins keep position 1, podiums positions 1 to 3,
        ' points rows with Puntos above 0. All of them use idPruebaUnico 1 except the massive-race
        ' wins, which use 5. An unmatched type adds no filter here.
        Select Case cbTipoInf.SelectedItem.indice
            Case varInfoAdi.INFO_NUMEROVICTORIAS
                sql = sql & " AND CLP.Puesto = 1"
                sql = sql & " AND CLP.idPruebaUnico = 1"
            Case varInfoAdi.INFO_NUMEROVICTORIAS_PRUEBAMASIVA
                sql = sql & " AND CLP.Puesto = 1"
                sql = sql & " AND CLP.idPruebaUnico = 5"
            Case varInfoAdi.INFO_NUMEROPODIUMS
                sql = sql & " AND CLP.Puesto < 4"
                sql = sql & " AND CLP.idPruebaUnico = 1"
            Case varInfoAdi.INFO_NUMEROPUNOS
                sql = sql & " AND CLP.Puntos > 0"
                sql = sql & " AND CLP.idPruebaUnico = 1"
            Case varInfoAdi.INFO_TOTAL
                sql = sql & " AND CLP.idPruebaUnico = 1"
        End Select

        sql = sql & " AND CLP.idClf = 1"
        ' The nested subquery built above limits the rows to the chosen season or to every season
        ' of the sport's competitions.
        sql = sql & " AND CLP.idCompe IN(" & sIdCompe & ")"

        ' Newest season first. The order within a season is left to the database, unlike
        ' ListarInfoEquipos.
        sql = sql & " ORDER BY COM.Temporada DESC"

        rs.Open(sql, bdMySQL)

        ' Cells are added in the same order as the PonerCabecerasDG headers, so a grid index maps
        ' to a fixed field.
        While Not rs.EOF

            'ponemos temporada
            objRow = New DataGridViewRow
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(Convert.ToString(rs.Fields("Temporada").Value))
            objRow.Cells.Add(objCell)

            'Ponemos jornada
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(rs.Fields("Jornada").Value)
            objRow.Cells.Add(objCell)

            'Ponemos circuito 
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(Convert.ToString(rs.Fields("nbLoc").Value))
            objRow.Cells.Add(objCell)

            'Ponemos puesto...
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(rs.Fields("Puesto").Value)
            objRow.Cells.Add(objCell)

            'Ponemos  puntos
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(rs.Fields("Puntos").Value)
            objRow.Cells.Add(objCell)

            'Puesto la categoria SOLO si es Moto
            Select Case cbDep.SelectedItem.indice
                Case DEPORTE_AUTOMOVILISMO
                    DG1.Columns(5).Visible = False
                Case DEPORTE_MOTOCICLISMO

                    DG1.Columns(5).Visible = True
                    ' Val of a null Division gives 0, which falls to the blank case. Division "2"
                    ' gives 2, shown as "Moto 2".
                    Select Case Val(Convert.ToString(rs.Fields("Division").Value))
                        Case 1
                            sIdCompe = "Moto 3"
                        Case 2
                            sIdCompe = "Moto 2"
                        Case 3
                            sIdCompe = "Moto GP"
                        Case Else
                            sIdCompe = ""
                    End Select
            End Select
            ' The category text, held in the reused sIdCompe variable, goes into grid column 5.
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sIdCompe
            objRow.Cells.Add(objCell)

            'Puesto el equipo
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(Convert.ToString(rs.Fields("nbEquipo").Value))
            objRow.Cells.Add(objCell)

            'añadimos fila al DG
            DG1.Rows.Add(objRow)

            'Pasamos al siguiente registro
            rs.MoveNext()

        End While
        ' Closes the recordset once all its rows are in the grid.
        rs.Close()
        rs = Nothing

        'Ahora viendo la O la N ponemos el valor del Total
        Select Case cbTipoInf.SelectedItem.indice 'Sumamos las columnas de la rejilla.
            Case 1, 2, 3
                TxtTotal.Text = DG1.RowCount
            Case 4
                Total = 0
                For i = 0 To DG1.RowCount - 1
                    ' Cell values are trimmed strings that VB converts to Integer when added. Rows
                    ' showing 25, 18 and 10 give a total of 53.
                    Total = Total + DG1.Item(4, i).Value ' Columna 5 - Puntos.
                Next i
                TxtTotal.Text = Total

            Case 5 'TOTAL
                TxtTotal.Text = DG1.RowCount
        End Select

    End Sub

    ''' <summary>
    ''' Same checks and dispatch as the cbPiloto handler, so the grid follows a change of info type.
    ''' </summary>
    Private Sub cbTipoInf_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTipoInf.SelectedIndexChanged
        'Cargamos la info para el combo
        If cbPiloto.SelectedIndex > -1 And cbTipoInf.SelectedIndex > -1 And cbTem.SelectedIndex > -1 Then

            If (cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_TOTAL And cbTem.SelectedItem.indice = 0) Then
                MsgBox("NO se pueden listar todas las participaciones de todas las temporadas", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Frame2.Visible = True

            If cbTipoInf.SelectedItem.indice > 5 Then
                'Cargamos el DG
                PonerCabecerasDGRecords()

                Select Case FormatoProcedencia
                    Case FORMATO_PROCEDENCIA_EQUIPO
                        ListarInfoRecordsEquipos()
                    Case FORMATO_PROCEDENCIA_PILOTOS
                        ListarInfoRecords()
                End Select

            Else
                'Cargamos el DG
                PonerCabecerasDG()

                Select Case FormatoProcedencia
                    Case FORMATO_PROCEDENCIA_EQUIPO
                        ListarInfoEquipos()
                    Case FORMATO_PROCEDENCIA_PILOTOS
                        ListarInfo()
                End Select
            End If

        End If


    End Sub

    ''' <summary>
    ''' Same checks and dispatch as the cbPiloto handler, so the grid follows a change of season.
    ''' </summary>
    Private Sub cbTem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTem.SelectedIndexChanged
        'Cargamos la info para el combo
        If cbPiloto.SelectedIndex > -1 And cbTipoInf.SelectedIndex > -1 And cbTem.SelectedIndex > -1 Then

            If (cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_TOTAL And cbTem.SelectedItem.indice = 0) Then
                MsgBox("NO se pueden listar todos la participaciones de todas las temporadas", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Frame2.Visible = True

            If cbTipoInf.SelectedItem.indice > 5 Then
                'Cargamos el DG
                PonerCabecerasDGRecords()

                Select Case FormatoProcedencia
                    Case FORMATO_PROCEDENCIA_EQUIPO
                        ListarInfoRecordsEquipos()
                    Case FORMATO_PROCEDENCIA_PILOTOS
                        ListarInfoRecords()
                End Select
            Else
                'Cargamos el DG
                PonerCabecerasDG()

                Select Case FormatoProcedencia
                    Case FORMATO_PROCEDENCIA_EQUIPO
                        ListarInfoEquipos()
                    Case FORMATO_PROCEDENCIA_PILOTOS
                        ListarInfo()
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Driver records: reads stored Noticias entries for the chosen record type and pulls each
    ''' display field out of the entry text with GetCampoResultado.
    ''' </summary>
    Sub ListarInfoRecords()
        Dim rs As New ADODB.Recordset
        Dim objCell As System.Windows.Forms.DataGridViewTextBoxCell
        Dim objRow As System.Windows.Forms.DataGridViewRow
        Dim sValor As String
        Dim sNoticia As String

        DG1.Rows.Clear()

        ' The record type chooses the Noticias section. Within the lap-time section, HoraCreacion
        ' '1', '3' or '4' tells the record kinds apart, and the circuit-record type uses a
        ' separate section with no such filter.
        sql = "SELECT * FROM Noticias "
        Select Case cbTipoInf.SelectedItem.indice
            Case varInfoAdi.INFO_INVICTO
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_CIRCUITOS)
            Case varInfoAdi.INFO_VUELTAS_MAS_RAPIDAS
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND HoraCreacion ='1'"
            Case varInfoAdi.INFO_RECORTE_CLASIFICACION
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND HoraCreacion ='3'"
            Case varInfoAdi.INFO_VUELTAS_MAS_RAPIDAS_CLASIFICACION
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND HoraCreacion ='4'"
        End Select

        ' The driver is matched as text against the Titulo column.
        sql = sql & " AND Titulo = '" & Trim(cbPiloto.SelectedItem.indice) & "'"
        ' Sorted by idRevision, highest first.
        sql = sql & " ORDER BY idRevision DESC"

        rs.Open(sql, bdMySQL)

        While Not rs.EOF
            ' The whole Noticia text is kept and parsed once per field below.
            sNoticia = Trim(rs.Fields("Noticia").Value)
            objRow = New DataGridViewRow

            'ponemos circuito
            sValor = GetCampoResultado(sNoticia, "Circuito")
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'ponemos año
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = GetCampoResultado(sNoticia, "RecordAño")
            Else
                sValor = GetCampoResultado(sNoticia, "Temporada")
            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'ponemos tiempo
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = GetCampoResultado(sNoticia, "RecordTiempo")
            Else
                sValor = GetCampoResultado(sNoticia, "Tiempo")
            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'ponemos en equipo
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = GetCampoResultado(sNoticia, "RecordEquipo")
            Else
                sValor = GetCampoResultado(sNoticia, "Equipo")
            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'Ponemos categoria/modalidad en unica colg
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = ""
            Else

                If cbDep.SelectedItem.indice = DEPORTE_MOTOCICLISMO Then

                    sValor = GetCampoResultado(sNoticia, "Modalidad")
                    Select Case sValor
                        Case "1"
                            sValor = "Moto 3"
                        Case "2"
                            sValor = "Moto 2"
                        Case "3"
                            sValor = "Moto GP"
                        Case Else
                            sValor = ""
                    End Select
                Else
                    sValor = ""
                End If

            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'añadimos fila al DG
            DG1.Rows.Add(objRow)

            'Pasamos al siguiente registro
            rs.MoveNext()

        End While
        rs.Close()

        rs = Nothing

        ' Records have no total, and this clears any total left by an earlier results listing.
        TxtTotal.Text = ""

    End Sub

    ''' <summary>
    ''' Team results: the same flow as ListarInfo, but rows are matched on the team id and the sort
    ''' order goes further.
    ''' </summary>
    Sub ListarInfoEquipos()
        Dim i As Integer
        Dim Total As Integer
        Dim rs As New ADODB.Recordset
        Dim objCell As System.Windows.Forms.DataGridViewTextBoxCell
        Dim objRow As System.Windows.Forms.DataGridViewRow
        Dim sIdCompe As String


        DG1.Rows.Clear()

        'Sacamos las competiciones de esas TEMPORADAS
        If cbTem.SelectedItem.indice <> 0 Then
            sIdCompe = "SELECT idCompe FROM CompeticionesUID_Detalle WHERE Temporada = " & Trim(cbTem.SelectedItem.indice) & " AND idCompeUnico IN(" & sCompesUnicos & ")"
        Else
            'NO pasamos temporada xq queremos todo
            sIdCompe = "SELECT idCompe FROM CompeticionesUID_Detalle WHERE idCompeUnico IN(" & sCompesUnicos & ")"
        End If

        sql = "SELECT CLP.idCompe, CLP.Puesto, CLP.Puntos, CLP.Jornada, CLP.idEquipo, COM.Temporada, COM.Division, EQU.nbEquipo, CAL.nbLoc FROM ClasificacionPruebas CLP"
        sql = sql & " LEFT OUTER JOIN  Competiciones COM ON  COM.idCompe = CLP.idCompe"
        sql = sql & " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = CLP.idEquipo "
        sql = sql & " LEFT OUTER JOIN Calendario CAL ON CAL.idCompe= CLP.idCompe AND CAL.Jornada = CLP.Jornada "
        ' The selected cbPiloto item holds a team id in this mode.
        sql = sql & " WHERE CLP.idEquipo =" & Trim(cbPiloto.SelectedItem.indice)
        Select Case cbTipoInf.SelectedItem.indice
            Case varInfoAdi.INFO_NUMEROVICTORIAS
                sql = sql & " AND CLP.Puesto = 1"
                sql = sql & " AND CLP.idPruebaUnico = 1"
            Case varInfoAdi.INFO_NUMEROVICTORIAS_PRUEBAMASIVA
                sql = sql & " AND CLP.Puesto = 1"
                sql = sql & " AND CLP.idPruebaUnico = 5"
            Case varInfoAdi.INFO_NUMEROPODIUMS
                sql = sql & " AND CLP.Puesto < 4"
                sql = sql & " AND CLP.idPruebaUnico = 1"
            Case varInfoAdi.INFO_NUMEROPUNOS
                sql = sql & " AND CLP.Puntos > 0"
                sql = sql & " AND CLP.idPruebaUnico = 1"
            Case varInfoAdi.INFO_TOTAL
                sql = sql & " AND CLP.idPruebaUnico = 1"
        End Select

        sql = sql & " AND CLP.idClf = 1"
        sql = sql & " AND CLP.idCompe IN(" & sIdCompe & ")"

        ' After season, rows sort by round and then position, so a team's several drivers in the
        ' same round appear together, best placed first.
        sql = sql & " ORDER BY COM.Temporada DESC, Jornada, Puesto"

        rs.Open(sql, bdMySQL)

        While Not rs.EOF

            'ponemos temporada
            objRow = New DataGridViewRow
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(Convert.ToString(rs.Fields("Temporada").Value))
            objRow.Cells.Add(objCell)

            'Ponemos jornada
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(rs.Fields("Jornada").Value)
            objRow.Cells.Add(objCell)

            'Ponemos circuito 
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(Convert.ToString(rs.Fields("nbLoc").Value))
            objRow.Cells.Add(objCell)

            'Ponemos puesto...
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(rs.Fields("Puesto").Value)
            objRow.Cells.Add(objCell)

            'Ponemos  puntos
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(rs.Fields("Puntos").Value)
            objRow.Cells.Add(objCell)

            'Puesto la categoria SOLO si es Moto
            Select Case cbDep.SelectedItem.indice
                Case DEPORTE_AUTOMOVILISMO
                    DG1.Columns(5).Visible = False
                Case DEPORTE_MOTOCICLISMO

                    DG1.Columns(5).Visible = True
                    ' Same Division mapping as ListarInfo: a null or unknown value shows as blank.
                    Select Case Val(Convert.ToString(rs.Fields("Division").Value))
                        Case 1
                            sIdCompe = "Moto 3"
                        Case 2
                            sIdCompe = "Moto 2"
                        Case 3
                            sIdCompe = "Moto GP"
                        Case Else
                            sIdCompe = ""
                    End Select
            End Select
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sIdCompe
            objRow.Cells.Add(objCell)

            'Puesto el equipo
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = Trim(Convert.ToString(rs.Fields("nbEquipo").Value))
            objRow.Cells.Add(objCell)

            'añadimos fila al DG
            DG1.Rows.Add(objRow)

            'Pasamos al siguiente registro
            rs.MoveNext()

        End While
        rs.Close()
        rs = Nothing

        'Ahora viendo la O la N ponemos el valor del Total
        Select Case cbTipoInf.SelectedItem.indice 'Sumamos las columnas de la rejilla.
            ' Same totals as ListarInfo: a row count, or the sum of the points column for type 4.
            Case 1, 2, 3
                TxtTotal.Text = DG1.RowCount
            Case 4
                Total = 0
                For i = 0 To DG1.RowCount - 1
                    Total = Total + DG1.Item(4, i).Value ' Columna 5 - Puntos.
                Next i
                TxtTotal.Text = Total

            Case 5 'TOTAL
                TxtTotal.Text = DG1.RowCount
       End Select

    End Sub

    ''' <summary>
    ''' Team records: the same flow as ListarInfoRecords, but the team is matched against Subtitulo
    ''' instead of Titulo.
    ''' </summary>
    Sub ListarInfoRecordsEquipos()
        Dim rs As New ADODB.Recordset
        Dim objCell As System.Windows.Forms.DataGridViewTextBoxCell
        Dim objRow As System.Windows.Forms.DataGridViewRow
        Dim sValor As String
        Dim sNoticia As String

        DG1.Rows.Clear()

        sql = "SELECT * FROM Noticias "
        Select Case cbTipoInf.SelectedItem.indice
            Case varInfoAdi.INFO_INVICTO
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_CIRCUITOS)
            Case varInfoAdi.INFO_VUELTAS_MAS_RAPIDAS
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND HoraCreacion ='1'"
            Case varInfoAdi.INFO_RECORTE_CLASIFICACION
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND HoraCreacion ='3'"
            Case varInfoAdi.INFO_VUELTAS_MAS_RAPIDAS_CLASIFICACION
                sql = sql & " WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND HoraCreacion ='4'"
        End Select

        ' The team id is compared as text with the Subtitulo column.
        sql = sql & " AND Subtitulo = '" & Trim(cbPiloto.SelectedItem.indice) & "'"
        sql = sql & " ORDER BY idRevision DESC"

        rs.Open(sql, bdMySQL)

        ' Each Noticia row becomes one grid row, with fields parsed by GetCampoResultado just as
        ' in ListarInfoRecords.
        While Not rs.EOF
            sNoticia = Trim(rs.Fields("Noticia").Value)
            objRow = New DataGridViewRow

            'ponemos circuito
            sValor = GetCampoResultado(sNoticia, "Circuito")
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'ponemos año
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = GetCampoResultado(sNoticia, "RecordAño")
            Else
                sValor = GetCampoResultado(sNoticia, "Temporada")
            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'ponemos tiempo
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = GetCampoResultado(sNoticia, "RecordTiempo")
            Else
                sValor = GetCampoResultado(sNoticia, "Tiempo")
            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'ponemos en equipo
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = GetCampoResultado(sNoticia, "RecordEquipo")
            Else
                sValor = GetCampoResultado(sNoticia, "Equipo")
            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'Ponemos categoria/modalidad en unica colg
            If cbTipoInf.SelectedItem.indice = varInfoAdi.INFO_INVICTO Then
                sValor = ""
            Else

                If cbDep.SelectedItem.indice = DEPORTE_MOTOCICLISMO Then

                    sValor = GetCampoResultado(sNoticia, "Modalidad")
                    Select Case sValor
                        Case "1"
                            sValor = "Moto 3"
                        Case "2"
                            sValor = "Moto 2"
                        Case "3"
                            sValor = "Moto GP"
                        Case Else
                            sValor = ""
                    End Select
                Else
                    sValor = ""
                End If

            End If
            objCell = New System.Windows.Forms.DataGridViewTextBoxCell
            objCell.Value = sValor
            objRow.Cells.Add(objCell)

            'añadimos fila al DG
            DG1.Rows.Add(objRow)

            'Pasamos al siguiente registro
            rs.MoveNext()

        End While
        rs.Close()

        rs = Nothing

        ' As with driver records, no total is shown and any earlier total is cleared.
        TxtTotal.Text = ""

    End Sub

End Class

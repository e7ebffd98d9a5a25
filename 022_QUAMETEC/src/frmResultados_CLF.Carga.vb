' Builds the classification results screen when it opens and supplies the routines that fill its
' grids. The Load handler reads shared state to fill the title and the jornada and prueba boxes:
' the sport, the competition type, the origin code of the call, and the selected row of frmPAR or
' frmTAR. It then builds the fixed classification grid through Sacar_Clasificacion_Cabeceras,
' loads the prueba combo and finally selects the entry that matches txt_idPrueba. Each Sacar_*
' loader builds a SQL SELECT, fills a DataSet through the shared odbcAdapter over odbcMysql, binds
' the first table to the given grid and then formats it by column name. The player and team
' loaders all return the same column names (Dorsal, ncJugador, nbEquipo, Pais, idJugador,
' idEquipo, abrEquipo), so one grid can be filled by any of them and formatted the same way.
Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: txt_idPrueba is filled from the caller's grid before the combo search at
    ''' the end reads it, and the grid columns are created before any data could be placed in them.
    ''' </summary>
    Private Sub frmResultados_CLF_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim aIDS As New ArrayList()

        ' Places the form at the same top-left corner as the menu form.
        Me.Top = My.Forms.frmMenu.Top
        Me.Left = My.Forms.frmMenu.Left

        ' The title starts with the competition name in upper case; the jornada and the prueba or
        ' local name are appended further down once the caller is known.
        Text = "CLASIFICACIONES " & UCase(frmPAR.txt_nbCompe.Text)

        Cargar_Estados_Array(idDeporte)

        cbAbandono.Items.Clear()
        ' The blank entry carries code 0, and the three abandon kinds carry codes 1, 2 and 3 in
        ' the second argument.
        cbAbandono.Items.Add(New addLista("", 0, 0))
        cbAbandono.Items.Add(New addLista("DNF - Abandono", 1, 0))
        cbAbandono.Items.Add(New addLista("DSQ - Descalificacdo", 2, 0))
        cbAbandono.Items.Add(New addLista("DNS - No comenzó", 3, 0))

        ' These form-wide flags are reset on every load, so values left from a previous opening do
        ' not carry over.
        bBuscar = True
        bDesdeTareas = False
        bExisteCarreraSprint = False

        ' Origin codes 101 and 106 set bDesdeTareas; the same two codes later make frmTAR the
        ' source of the jornada and prueba.
        Select Case iProcedencia
            Case 101, 106
                bDesdeTareas = True
        End Select

        'LOS CUADROS DE TEXTO CUANDO HACEMOS UN CLIK SELECCIONEN EL CONTENIDO

        Dim ctrl As Object
        ' Only direct children of GroupBox_RES are visited, so text boxes inside nested containers
        ' get no handler. Both GotFocus and Click are hooked, so the content is selected whether
        ' the box is entered by keyboard or by mouse.
        For Each ctrl In GroupBox_RES.Controls
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).GotFocus, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
                AddHandler CType(ctrl, TextBox).Click, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
            End If
        Next


        lbl_Ojo.Text = ""
        ' sFecPrueba is sliced as an eight-character yyyymmdd string: characters 7-8, 5-6 and 1-4
        ' are joined as day-month-year. The warning appears only when that string differs from
        ' sFechaHoy.
        If sFechaHoy <> sFecPrueba Then lbl_Ojo.Text = "¡¡ OJO !!  ESTA PRUEBA NO SE DISPUTA HOY. SE DISPUTA EL DÍA " &
                                                                    Mid(sFecPrueba, 7, 2) & "-" & Mid(sFecPrueba, 5, 2) & "-" & Mid(sFecPrueba, 1, 4)


        ' Only users at level 99 keep the three recalculation buttons; any other level hides them.
        Select Case Nivel_Usuario
            Case Is <> 99
                btnCalcular_Marcas_Gral.Visible = False
                btnCalcular_Marcas_Jornada.Visible = False
                btnCalcular_Pilotos_Gral.Visible = False
        End Select

        With frmPAR

            ' Origins 102 and 105 read frmPAR: competition type 7 uses dgvPru at iRowPrueba and
            ' type 8 uses dgvPar at iRowPartido. Any other type leaves the jornada and prueba
            ' boxes untouched. Origins 101 and 106 read frmTAR's dgvPar at iRowTarea instead.
            Select Case iProcedencia
                Case 102, 105

                    Select Case iTipoCompe

                        Case 7
                            txt_Jornada.Text = .dgvPru.Item("Jornada", iRowPrueba).Value
                            ' Trimming keeps stray spaces from breaking the comparison with each
                            ' combo item's indice at the end of the load.
                            txt_idPrueba.Text = Trim(.dgvPru.Item("idPrueba", iRowPrueba).Value)
                            Text = Text + ".   " + txt_Jornada.Text + "  -  " + .dgvPru.Item("nbPrueba", iRowPrueba).Value

                        Case 8
                            txt_Jornada.Text = .dgvPar.Item("Jornada", iRowPartido).Value
                            txt_idPrueba.Text = Trim(.dgvPar.Item("idPrueba", iRowPartido).Value)
                            Text = Text + ".   " + txt_Jornada.Text + "  -  " + .dgvPar.Item("nbLoc", iRowPartido).Value

                    End Select

                Case 101, 106
                    ' Inside this inner block the leading dot refers to frmTAR, not frmPAR.
                    With frmTAR
                        txt_Jornada.Text = .dgvPar.Item("Jornada", iRowTarea).Value
                        txt_idPrueba.Text = Trim(.dgvPar.Item("idPrueba", iRowTarea).Value)
                        Text = Text + ".   " + txt_Jornada.Text + "  -  " + .dgvPar.Item("nbLoc", iRowTarea).Value
                    End With

            End Select

        End With


        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_Mysql
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        ' A server unit of C:, in any letter case, is shown as Local instead of the drive letter.
        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items(3).Text = "Local"
        End If

        Cargar_Estados_Combo(cbEstado)

        ' The columns must exist before any rows are loaded, because headers and names are
        ' assigned by fixed column index.
        Sacar_Clasificacion_Cabeceras(dgvCLF)

        ' The jornada is read from frmCLF.txt_Jornada and converted with CShort, which throws if
        ' that text is not a number.
        Cargar_Combo_Pruebas(cb_idPrueba, CShort(frmCLF.txt_Jornada.Text), "")

        ' Sports 112 and 12, and sports 109 and 9 with competition type 8, get an extra
        ' Clasificación entry with index 0 and three zero ids, and the state label, combo and
        ' button are hidden. The 109 and 9 type-8 case also widens the points box to 100 and hides
        ' the tournaments box.
        Select Case idDeporte
            Case 112, 12
                aIDS = New ArrayList()
                aIDS.Add(0)
                aIDS.Add(0)
                aIDS.Add(0)
                cb_idPrueba.Items.Add(New addListaIntArray("Clasificación", 0, aIDS))

                lblEstado.Visible = False
                cbEstado.Visible = False
                btnCambioEstado.Visible = False

            Case 109, 9
                Select Case iTipoCompe
                    Case 8
                        aIDS = New ArrayList()
                        aIDS.Add(0)
                        aIDS.Add(0)
                        aIDS.Add(0)
                        cb_idPrueba.Items.Add(New addListaIntArray("Clasificación", 0, aIDS))

                        lblEstado.Visible = False
                        cbEstado.Visible = False
                        btnCambioEstado.Visible = False

                        txt_Puntos.Width = 100
                        txt_Torneos.Visible = False
                End Select


        End Select

        ' Categories are set up after the combo is filled and before any prueba is selected.
        Poner_Categorias()

        ' For the cases that got the extra entry, the first item in the list is selected. Every
        ' other case searches for the item whose indice equals the trimmed txt_idPrueba and stops
        ' at the first match. If nothing matches, SelectedIndex is not set here.
        Select Case idDeporte
            Case 112, 12
                cb_idPrueba.SelectedIndex = 0
            Case 109, 9
                Select Case iTipoCompe
                    Case 8
                        cb_idPrueba.SelectedIndex = 0
                    Case Else
                        For i As Int16 = 0 To cb_idPrueba.Items.Count - 1
                            ' indice is read late-bound on an Object item, so every item in the
                            ' list must expose it or the access fails at run time.
                            If cb_idPrueba.Items(i).indice = Trim(txt_idPrueba.Text) Then
                                cb_idPrueba.SelectedIndex = i
                                Exit For
                            End If
                        Next

                End Select
            Case Else
                For i As Int16 = 0 To cb_idPrueba.Items.Count - 1
                    If cb_idPrueba.Items(i).indice = Trim(txt_idPrueba.Text) Then
                        cb_idPrueba.SelectedIndex = i
                        Exit For
                    End If
                Next

        End Select


    End Sub


    ''' <summary>
    ''' Rebuilds the grid as unbound columns c0 to c51, because the loop runs from 0 to nColumnas +
    ''' 1, which gives 52 columns. Each column is 90 wide, centred and unsortable, and the whole
    ''' grid is read-only. The columns are then labelled by fixed index for the current sport. The
    ''' names idJugador and idEquipo set here let other code find those columns by name.
    ''' </summary>
    Public Sub Sacar_Clasificacion_Cabeceras(dataGrid As DataGridView)

        Dim nColumnas As Integer = 50

        ' Existing columns are removed by name first, so a repeated call starts from an empty
        ' grid. ColumnCount is read only once, when the loop starts.
        If dataGrid.ColumnCount > 0 Then
            For i As Int16 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' Because the upper bound is nColumnas + 1, columns 21, 22, 25 and 26 labelled below are
        ' always in range.
        For i As Int16 = 0 To nColumnas + 1
            dataGrid.Columns.Add("c" & Trim(i), "c" & Trim(i))
            dataGrid.Columns(i).Width = 90
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Select Case idDeporte
            Case 109, 9

                ' Competition type 8 gets the short Puesto, Jugador, Puntos layout with the player
                ' id in column 9. Other types get the full timing layout with the player and team
                ' ids in columns 17 and 18.
                Select Case iTipoCompe
                    Case 8
                        dataGrid.Columns(0).HeaderText = "Puesto"
                        dataGrid.Columns(1).HeaderText = "Jugador"
                        dataGrid.Columns(2).HeaderText = "Puntos"
                        dataGrid.Columns(3).HeaderText = ""
                        dataGrid.Columns(4).HeaderText = ""

                        dataGrid.Columns(9).Name = "idJugador"

                        dataGrid.Columns(0).Width = 50
                        dataGrid.Columns(1).Width = 150

                        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    Case Else

                        dataGrid.Columns(0).HeaderText = "Puesto"
                        dataGrid.Columns(1).HeaderText = "Jugador"
                        dataGrid.Columns(2).HeaderText = "Equipo"
                        dataGrid.Columns(3).HeaderText = "Tiempo"
                        dataGrid.Columns(4).HeaderText = "Puntos"

                        dataGrid.Columns(11).HeaderText = "Puntos * 10"
                        dataGrid.Columns(21).HeaderText = "Puntos V.R."
                        dataGrid.Columns(22).HeaderText = "PuntosVR * 10"

                        ' Column 5 is labelled twice; the later assignment wins, so its final
                        ' header is Etapa Abandono.
                        dataGrid.Columns(5).HeaderText = "Etapa"
                        dataGrid.Columns(6).HeaderText = "Bonificaciones"
                        dataGrid.Columns(7).HeaderText = "Horas"
                        dataGrid.Columns(8).HeaderText = "Minutos"
                        dataGrid.Columns(9).HeaderText = "Segundos"
                        dataGrid.Columns(10).HeaderText = "Décimas"

                        dataGrid.Columns(12).HeaderText = "Vueltas"
                        dataGrid.Columns(13).HeaderText = "Abandono"
                        dataGrid.Columns(5).HeaderText = "Etapa Abandono"

                        dataGrid.Columns(16).HeaderText = "idMarca"
                        dataGrid.Columns(14).HeaderText = "País"
                        dataGrid.Columns(15).HeaderText = "Nombre Corto"
                        dataGrid.Columns(17).HeaderText = "idJugador"
                        dataGrid.Columns(18).HeaderText = "idEquipo"

                        dataGrid.Columns(17).Name = "idJugador"
                        dataGrid.Columns(18).Name = "idEquipo"

                        dataGrid.Columns(0).Width = 50
                        dataGrid.Columns(1).Width = 150
                        dataGrid.Columns(2).Width = 100

                        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                End Select


            ' Sports 112 and 12 use a short layout with Torneos and Diferencia in columns 3 and 4
            ' and the player id in column 9.
            Case 112, 12
                dataGrid.Columns(0).HeaderText = "Puesto"
                dataGrid.Columns(1).HeaderText = "Jugador"
                dataGrid.Columns(2).HeaderText = "Puntos"
                dataGrid.Columns(3).HeaderText = "Torneos"
                dataGrid.Columns(4).HeaderText = "Diferencia"

                dataGrid.Columns(9).Name = "idJugador"
                dataGrid.Columns(0).Width = 50
                dataGrid.Columns(1).Width = 150

                dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


            ' Any other sport gets the full layout plus the two CSPRINT point columns 25 and 26,
            ' which the 109 and 9 layout leaves unlabelled.
            Case Else
                dataGrid.Columns(0).HeaderText = "Puesto"
                dataGrid.Columns(1).HeaderText = "Jugador"
                dataGrid.Columns(2).HeaderText = "Equipo"
                dataGrid.Columns(3).HeaderText = "Tiempo"
                dataGrid.Columns(4).HeaderText = "Puntos"

                dataGrid.Columns(11).HeaderText = "Puntos * 10"
                dataGrid.Columns(21).HeaderText = "Puntos V.R."
                dataGrid.Columns(22).HeaderText = "PuntosVR * 10"

                dataGrid.Columns(25).HeaderText = "Puntos CSPRINT*10"
                dataGrid.Columns(26).HeaderText = "Puntos CSPRINT"

                dataGrid.Columns(5).HeaderText = "Etapa"
                dataGrid.Columns(6).HeaderText = "Bonificaciones"
                dataGrid.Columns(7).HeaderText = "Horas"
                dataGrid.Columns(8).HeaderText = "Minutos"
                dataGrid.Columns(9).HeaderText = "Segundos"
                dataGrid.Columns(10).HeaderText = "Décimas"

                dataGrid.Columns(12).HeaderText = "Vueltas"
                dataGrid.Columns(13).HeaderText = "Abandono"
                dataGrid.Columns(5).HeaderText = "Etapa Abandono"

                dataGrid.Columns(16).HeaderText = "idMarca"
                dataGrid.Columns(14).HeaderText = "País"
                dataGrid.Columns(15).HeaderText = "Nombre Corto"
                dataGrid.Columns(17).HeaderText = "idJugador"
                dataGrid.Columns(18).HeaderText = "idEquipo"

                dataGrid.Columns(17).Name = "idJugador"
                dataGrid.Columns(18).Name = "idEquipo"

                dataGrid.Columns(0).Width = 50
                dataGrid.Columns(1).Width = 150
                dataGrid.Columns(2).Width = 100

                dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        End Select


    End Sub

    ''' <summary>
    ''' Loads the players registered for the active competition into dgv; an iDem of -99 adds no
    ''' demarcation filter. For example, idDeporte 9 with iDem 3 takes the first branch filtered by
    ''' idDemarcacion 3. idDeporte 9 with iDem -99 hands off to Sacar_Deportistas_Todos_Bis.
    ''' idDeporte 12 with iDem -99 takes the first branch with no filter.
    ''' </summary>
    Public Sub Sacar_Deportistas(dgv As DataGridView, iDem As Int16)

        With frmPAR
            Dim sqlstring As String
            Dim sqlDataSet As New DataSet


            Dim ir As Int16

            ' The test is false only when idDeporte is 9 and iDem is -99. Or evaluates both sides,
            ' which changes nothing here.
            If idDeporte <> 9 Or (idDeporte = 9 And iDem <> -99) Then

                sqlstring = ""
                sqlstring = "SELECT TEM.Dorsal"
                sqlstring = sqlstring & ", ncJugador"
                sqlstring = sqlstring & ", IFNULL(nbEquipo,'')  as nbEquipo"
                sqlstring = sqlstring & ", JUG.Pais"
                sqlstring = sqlstring & ", TEM.idJugador"
                sqlstring = sqlstring & ", TEM.idEquipo as idEquipo"
                sqlstring = sqlstring & ", IFNULL(abrEquipo,'')  as abrEquipo"
                sqlstring = sqlstring & " FROM JugadoresTemporadas  TEM"
                ' The left joins keep every JugadoresTemporadas row even when the player or team
                ' row is missing. IFNULL turns a missing team name or abbreviation into an empty
                ' string; the other columns can still come back null.
                sqlstring = sqlstring & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = TEM.idJugador"
                sqlstring = sqlstring & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = TEM.idEquipo"
                sqlstring = sqlstring & " WHERE TEM.idCompe = " & Trim(iCompe_ACTIVA)
                ' Rows whose team id is 9999 are left out.
                sqlstring = sqlstring & "   AND TEM.idEquipo <> 9999"

                If iDem <> -99 Then sqlstring = sqlstring & "   AND JUG.idDemarcacion = " & Trim(iDem)

                sqlstring = sqlstring & " ORDER BY ncJugador"

                ' The adapter is held in a shared field and set back to Nothing only after a
                ' successful fill. On failure the message is shown and the method returns, leaving
                ' the grid unformatted.
                odbcAdapter = New Odbc.OdbcDataAdapter(sqlstring, odbcMysql)

                Try
                    odbcAdapter.Fill(sqlDataSet)
                    dgv.DataSource = sqlDataSet.Tables(0).DefaultView
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    Exit Sub
                End Try

                odbcAdapter = Nothing

                dgv.RowHeadersVisible = False
                dgv.AllowUserToAddRows = False
                dgv.AllowUserToDeleteRows = False
                dgv.AllowUserToOrderColumns = False
                dgv.ReadOnly = True

                ' Every column is centred first, then the name columns are switched to left
                ' alignment. These lookups rely on the column aliases in the SELECT above.
                For ir = 0 To dgv.ColumnCount - 1
                    dgv.Columns(ir).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next

                dgv.Columns("ncJugador").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgv.Columns("nbEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                dgv.Columns("ncJugador").Visible = True
                dgv.Columns("ncJugador").Width = 150
                dgv.Columns("ncJugador").Width = 150

                ' Dorsal is visible only for sports 109 and 9.
                Select Case idDeporte
                    Case 109, 9
                        dgv.Columns("Dorsal").Visible = True
                    Case Else
                        dgv.Columns("Dorsal").Visible = False
                End Select

            Else
                Sacar_Deportistas_Todos_Bis(dgv)
            End If

        End With


    End Sub

    ''' <summary>
    ''' Loads every player of sport 9 from Jugadores, with no competition, demarcation or team-9999
    ''' filter and no ORDER BY, so rows come back in whatever order the server returns. The team
    ''' comes from the player's own idEquipo rather than from a season row. The column names match
    ''' Sacar_Deportistas, so the same formatting applies.
    ''' </summary>
    Public Sub Sacar_Deportistas_Todos_Bis(dgv As DataGridView)
        With frmPAR
            Dim sqlstring As String
            Dim sqlDataSet As New DataSet


            Dim ir As Int16

            sqlstring = ""
            sqlstring = "SELECT JUG.Dorsal"
            sqlstring = sqlstring & ", ncJugador"
            sqlstring = sqlstring & ", IFNULL(nbEquipo,'')  as nbEquipo"
            sqlstring = sqlstring & ", JUG.Pais"
            sqlstring = sqlstring & ", JUG.idJugador"
            sqlstring = sqlstring & ", JUG.idEquipo as idEquipo"
            sqlstring = sqlstring & ", IFNULL(abrEquipo,'')  as abrEquipo"
            sqlstring = sqlstring & " FROM Jugadores JUG"
            sqlstring = sqlstring & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = JUG.idEquipo"
            sqlstring = sqlstring & " WHERE JUG.idDeporte = 9"

            odbcAdapter = New Odbc.OdbcDataAdapter(sqlstring, odbcMysql)

            Try
                odbcAdapter.Fill(sqlDataSet)
                dgv.DataSource = sqlDataSet.Tables(0).DefaultView
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try

            odbcAdapter = Nothing

            dgv.RowHeadersVisible = False
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.AllowUserToOrderColumns = False
            dgv.ReadOnly = True

            For ir = 0 To dgv.ColumnCount - 1
                dgv.Columns(ir).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            dgv.Columns("ncJugador").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgv.Columns("nbEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            dgv.Columns("ncJugador").Visible = True
            dgv.Columns("ncJugador").Width = 150
            dgv.Columns("ncJugador").Width = 150

            ' When reached from Sacar_Deportistas, idDeporte is 9, so this always shows Dorsal.
            Select Case idDeporte
                Case 109, 9
                    dgv.Columns("Dorsal").Visible = True
                Case Else
                    dgv.Columns("Dorsal").Visible = False
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Loads the players of the current sport from Jugadores ordered by name, leaving out team
    ''' 9999. Unlike Sacar_Deportistas, it is not limited to the active competition.
    ''' </summary>
    Public Sub Sacar_Deportistas_Tenis(dgv As DataGridView, iDem As Int16)
        With frmPAR
            Dim sqlstring As String
            Dim sqlDataSet As New DataSet


            Dim ir As Int16

            sqlstring = ""
            ' Dorsal and idJugador are unqualified here. The result has the same column names as
            ' the other player loaders, so the same formatting applies.
            sqlstring = "SELECT Dorsal"
            sqlstring = sqlstring & ", ncJugador"
            sqlstring = sqlstring & ", IFNULL(nbEquipo,'')  as nbEquipo"
            sqlstring = sqlstring & ", JUG.Pais"
            sqlstring = sqlstring & ", idJugador"
            sqlstring = sqlstring & ", JUG.idEquipo as idEquipo"
            sqlstring = sqlstring & ", IFNULL(abrEquipo,'')  as abrEquipo"
            sqlstring = sqlstring & " FROM Jugadores JUG"
            sqlstring = sqlstring & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = JUG.idEquipo"
            sqlstring = sqlstring & " WHERE JUG.idDeporte = " & Trim(idDeporte)
            sqlstring = sqlstring & "   AND JUG.idEquipo <> 9999"
            sqlstring = sqlstring & " ORDER BY ncJugador"

            odbcAdapter = New Odbc.OdbcDataAdapter(sqlstring, odbcMysql)

            Try
                odbcAdapter.Fill(sqlDataSet)
                dgv.DataSource = sqlDataSet.Tables(0).DefaultView
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try

            odbcAdapter = Nothing

            dgv.RowHeadersVisible = False
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.AllowUserToOrderColumns = False
            dgv.ReadOnly = True

            For ir = 0 To dgv.ColumnCount - 1
                dgv.Columns(ir).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            dgv.Columns("ncJugador").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgv.Columns("nbEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            dgv.Columns("ncJugador").Visible = True
            dgv.Columns("ncJugador").Width = 150
            dgv.Columns("ncJugador").Width = 150

            Select Case idDeporte
                Case 109, 9
                    dgv.Columns("Dorsal").Visible = True
            End Select

        End With


    End Sub

    ''' <summary>
    ''' Loads the teams of the active competition, filtered by sport, ordered by team name. Dorsal
    ''' is fixed at 0 and ncJugador is empty, giving the same column set as the player loaders; both
    ''' columns are hidden after binding.
    ''' </summary>
    Public Sub Sacar_Equipos(dgv As DataGridView)

        With frmPAR


            Dim sqlstring As String
            Dim sqlDataSet As New DataSet

            Dim ir As Int16

            sqlstring = ""
            sqlstring = "SELECT 0 as Dorsal"
            sqlstring = sqlstring & ", '' as ncJugador"
            sqlstring = sqlstring & ", nbEquipo"
            sqlstring = sqlstring & ", Pais"

            ' idJugador carries the team's Grupo only for sport 11 when iDivisionCompe is 16; in
            ' every other case it is the text '0'.
            Select Case idDeporte
                Case 11
                    Select Case iDivisionCompe
                        Case 16 ' MANGAS
                            sqlstring = sqlstring & ", EQU.Grupo as idJugador"
                        Case Else
                            sqlstring = sqlstring & ", '0' as idJugador"
                    End Select
                Case Else
                    sqlstring = sqlstring & ", '0' as idJugador"

            End Select


            sqlstring = sqlstring & ", TEM.idEquipo as idEquipo"
            sqlstring = sqlstring & ", abrEquipo"
            sqlstring = sqlstring & " FROM EquiposTemporadas TEM"
            sqlstring = sqlstring & " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = TEM.idEquipo"
            sqlstring = sqlstring & " WHERE idCompe       = " & Trim(iCompe_ACTIVA)
            ' The ? is an ODBC positional placeholder, so the parameter added below fills it by
            ' position, not by the name @idDeporte. Its value is frmPAR's trimmed txt_idDeporte
            ' text, not the idDeporte variable used elsewhere in this file.
            sqlstring = sqlstring & "   AND EQU.idDeporte = ?"
            sqlstring = sqlstring & " ORDER BY nbEquipo"

            odbcAdapter = New Odbc.OdbcDataAdapter(sqlstring, odbcMysql)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@idDeporte", Trim(.txt_idDeporte.Text))

            Try
                odbcAdapter.Fill(sqlDataSet)
                dgv.DataSource = sqlDataSet.Tables(0).DefaultView
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try

            odbcAdapter = Nothing

            dgv.RowHeadersVisible = False
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.AllowUserToOrderColumns = False
            dgv.ReadOnly = True

            For ir = 0 To dgv.ColumnCount - 1
                dgv.Columns(ir).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            dgv.Columns("ncJugador").Visible = False
            dgv.Columns("nbEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgv.Columns("nbEquipo").Width = 150


            dgv.Columns("Dorsal").Visible = False

        End With

    End Sub

End Class

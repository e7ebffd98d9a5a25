' Maintains per-circuit motorsport records (fastest lap, fastest pole, top speed, or the all-time
' circuit record) in history tables, chosen by the menu option in iOpcionMenu. Picking a sport
' sets the shared database name and table prefix, fills the season list, and that selection
' cascades through the season and competition combos into Mostrar_Datos_Competicion, which loads
' the grid. Clicking a grid row copies its values into the edit fields. btnAceptar validates them
' with Chequear_Campos, writes them through an ADODB recordset, and then reloads the grid. Grid
' reads go through an ODBC adapter and per-row ADODB queries, all built into the shared sql
' variable.
Imports ADODB

Public Class frmRecords

    Private Sub frmRecords_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' bHisAbierta becomes True only in cbDep_SelectedIndexChanged, so closing the form before
        ' any sport has been chosen returns here.
        If Not bHisAbierta Then Exit Sub
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmRecords_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        '
        ' CARGAR AREAS
        '
        Cargar_Deportes_Combo(cbDep, " AND idConcepto IN(" & Trim(11) & "," & Trim(10) & ")", False)
        ' Reset after the sport combo is filled, so closing the form before a sport is picked
        ' skips the closing handler's work. The sport filter above is the string " AND idConcepto
        ' IN(11,10)", because Trim of a number just gives its digits.
        bHisAbierta = False

        ' The status strip shows the MySQL user and the server drive. A drive of "C:", in any
        ' letter case because of UCase, is shown as "Local".
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor

        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items(3).Text = "Local"
        End If

        ' In each of these four modes cbTem ends up disabled, so the season stays at the entry
        ' that cbDep_SelectedIndexChanged selects programmatically: index 0, the previous year.
        Select Case iOpcionMenu
            Case OPC_MENU_VRAPIDA
                'VUELTA RÁPIDA SOBRE EL CIRCUITO
                Label2.Enabled = True
                ' The combo is enabled and then disabled at once, so the net effect is disabled.
                cbTem.Enabled = True
                cbTem.Enabled = False
                Label8.Enabled = True
                txt_Año.Enabled = True

                Me.Text = "VUELTA RÁPIDA"

            Case OPC_MENU_POLE_RAPIDA
                'POLE RÁPIDA POR TEMPORADA
                Label2.Enabled = True
                cbTem.Enabled = True
                cbTem.Enabled = False
                Label8.Enabled = True
                txt_Año.Enabled = True
                Me.Text = "POLE RÁPIDA POR TEMPORADA"

            Case OPC_MENU_VELOCIDAD
                'VELOCIDAD MÁXIMA POR TEMPORADA
                Label2.Enabled = True
                cbTem.Enabled = True
                Label8.Enabled = False
                txt_Año.Enabled = False
                ' In speed mode the time fields are reused: minutes hold kilometres and seconds
                ' hold metres, each at most 3 characters. The decimal field is hidden and preset
                ' to "0" so the shared layout still works.
                txt_Tiempo_Min.MaxLength = 3
                txt_Tiempo_Seg.MaxLength = 3
                lbl_Tiempo_Min.Text = "KMs"
                lbl_Tiempo_Seg.Text = "Mts"
                lbl_Tiempo_Dec.Visible = False
                txt_Tiempo_Dec.Text = "0"
                txt_Tiempo_Dec.Visible = False
                Me.Text = "VELOCIDAD POR TEMPORADA"
                cbTem.Enabled = False
                Label8.Enabled = True
                txt_Año.Enabled = True

            ' The all-time record mode uses no season combo. The season is typed into txt_Año
            ' instead.
            Case OPC_MENU_RECORD
                'HISTÓRICO DE CIRCUITOS
                Label2.Enabled = False
                cbTem.Enabled = False
                Label8.Enabled = True
                txt_Año.Enabled = True
                Me.Text = "RECORDS DE CIRCUITOS"

        End Select
    End Sub

    ''' <summary>
    ''' Changing the sport resets everything downstream. It picks which history database and table
    ''' prefix every later query uses, then rebuilds seasons, riders and teams.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then Exit Sub

        ' DataSource is detached before Rows.Clear, because rows cannot be cleared while the grid
        ' is bound.
        dgv.DataSource = Nothing
        dgv.Rows.Clear()

        ' FIJAR EL ROL
        Select Case cbDep.SelectedItem.indice
            ' sBBDD_HIS and PREFIX_TABLA_HIS are shared state. Every history query in this form
            ' builds its table name from PREFIX_TABLA_HIS, for example PREFIX_TABLA_HIS &
            ' "VueltaRapida". A sport outside these two cases keeps the previous values.
            Case DEP_AUT
                sBBDD_HIS = "HistoricoF1"
                PREFIX_TABLA_HIS = "His_F1_"
            Case DEP_MOT
                sBBDD_HIS = "HistoricoMotos"
                PREFIX_TABLA_HIS = "His_Mt_"
        End Select
        bHisAbierta = True

        ' Clearing the items drops the selection to -1. The season handler ignores that, and
        ' setting index 0 below fires it again with a real season.
        cbTem.Items.Clear()
        Dim i As Integer
        ' Adds five seasons, newest first, running from the clock year minus 1 down to the clock
        ' year minus 5.
        For i = My.Computer.Clock.LocalTime.Year - 1 To My.Computer.Clock.LocalTime.Year - 5 Step -1
            cbTem.Items.Add(New addLista(Trim(i), i, 0))
        Next
        ' This fires cbTem_SelectedIndexChanged, and through it the competition and grid loads,
        ' before the rider and team combos below are refilled.
        cbTem.SelectedIndex = 0

        '
        ' CARGAR JUGADORES
        '
        Cargar_Jugadores_Combo(cbJug, cbDep.SelectedItem.indice, "", False)

        '
        ' CARGAR EQUIPOS
        '
        Cargar_Equipos_Combo(cbEqu, cbDep.SelectedItem.indice, "", False)
    End Sub

    ''' <summary>
    ''' Refills the competition combo for the chosen season. A single result is selected
    ''' automatically so the grid loads without user action.
    ''' </summary>
    Private Sub cbTem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTem.SelectedIndexChanged
        If cbTem.SelectedIndex < 0 Then Exit Sub

        txt_idCompe.Text = ""

        '
        ' CARGAR COMPETICIONES
        '
        Cargar_Competiciones_Combo(cbCom, cbDep.SelectedItem.indice, -1, -1, " AND Temporada = " & Trim(cbTem.SelectedItem.indice), False)

        Select Case cbCom.Items.Count
            ' When the season has no competitions, fixed entries are added. For cars the single
            ' entry is selected at once. For motorcycles nothing is selected, so the grid waits
            ' until the user picks a class.
            Case 0          ' NO HAY COMPETICION DE ESTE AÑO
                Select Case cbDep.SelectedItem.indice
                    Case DEP_AUT
                        cbCom.Items.Add(New addLista("F1", -1, 1))
                        cbCom.SelectedIndex = 0

                    Case DEP_MOT
                        cbCom.Items.Add(New addLista("Moto3", -1, 1))
                        cbCom.Items.Add(New addLista("Moto2", -2, 2))
                        cbCom.Items.Add(New addLista("MotoGP", -3, 3))
                End Select
            ' With two or more competitions nothing is selected, and the user must choose one.
            Case 1
                cbCom.SelectedIndex = 0
        End Select

    End Sub

    ''' <summary>
    ''' Copies the competition's indice and indice2 into hidden text boxes. txt_Division later
    ''' decides the Modalidad filter and the record column suffix.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        If cbCom.SelectedIndex < 0 Then Exit Sub

        txt_idCompe.Text = Trim(cbCom.SelectedItem.indice)
        txt_Division.Text = Trim(cbCom.SelectedItem.indice2)

        ' Every competition change reloads the grid from the database and clears the edit fields.
        Mostrar_Datos_Competicion()

    End Sub

    ''' <summary>
    ''' Builds the grid for the current mode. The three timed modes first list the competition's
    ''' calendar circuits and then fill each row from the history table. Record mode reads the
    ''' circuits table directly.
    ''' </summary>
    Sub Mostrar_Datos_Competicion()
        ' Unbinding first means that if a calendar load fails, RowCount is 0 and the per-row fill
        ' loop does nothing.
        dgv.DataSource = Nothing

        Select Case iOpcionMenu
            Case OPC_MENU_VRAPIDA
                'VUELTA RÁPIDA SOBRE EL CIRCUITO
                Cargar_Calendario_Velocidad_Pole()
                Cargar_Records_Velocidad_Pole(OPC_MENU_VRAPIDA)

            Case OPC_MENU_POLE_RAPIDA
                'POLE RÁPIDA POR TEMPORADA
                Cargar_Calendario_Velocidad_Pole()
                Cargar_Records_Velocidad_Pole(OPC_MENU_POLE_RAPIDA)

            Case OPC_MENU_VELOCIDAD
                'VELOCIDAD MÁXIMA POR TEMPORADA
                Cargar_Calendario_Velocidad_Pole()
                Cargar_Records_Velocidad_Pole(OPC_MENU_VELOCIDAD)

            Case OPC_MENU_RECORD
                'HISTÓRICO DE CIRCUITOS
                Cargar_Records_Historico()
        End Select

        'LIMPIO LOS CAMPOS
        Limpiar_Campos(True)

    End Sub

    ''' <summary>
    ''' Makes sure each circuit in the selected competition's calendar has a VueltaRapida row for
    ''' the selected season. Missing rows are inserted with season, division, circuit name and id,
    ''' but no Tipo. Existing rows are left untouched.
    ''' </summary>
    Sub Grabar_Calendario()
        sql = ""
        sql = sql & "SELECT EST.nbEstadio as Circuito"
        sql = sql & ", '' as Jugador"
        sql = sql & ", '' as Equipo"
        sql = sql & ", '' as Pais"
        sql = sql & ", '' as Tiempo"
        sql = sql & ", CAL.idEstadio as NidCircuito "
        sql = sql & ", 0 as NidJugador"
        sql = sql & ", 0 as NidEquipo"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Estadios EST ON EST.idEstadio = CAL.idEstadio"

        sql = sql & " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sql = sql & " ORDER BY Jornada"

        ' The calendar recordset uses the default cursor and is only read. The history recordset
        ' below is opened dynamic and optimistic so AddNew and Update can write.
        Dim rsCAL As New Recordset
        rsCAL.Open(sql, bdMySQL)
        Do While Not rsCAL.EOF
            sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "VueltaRapida"
            sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
            sql = sql & "   AND NidCircuito = " & Trim(rsCAL.Fields("NidCircuito").Value)
            rsHis = New ADODB.Recordset
            rsHis.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' EOF means there is no row for this season and circuit, so one is created. A
            ' duplicate is never added for a pair that already exists.
            If rsHis.EOF Then
                rsHis.AddNew()
                rsHis.Fields("Temporada").Value = cbTem.SelectedItem.indice
                rsHis.Fields("Modalidad").Value = Trim(txt_Division.Text)
                rsHis.Fields("Circuito").Value = rsCAL.Fields("Circuito").Value
                rsHis.Fields("NidCircuito").Value = Trim(rsCAL.Fields("NidCircuito").Value)
                rsHis.Update()
            End If

            rsHis.Close()
            rsHis = Nothing

            rsCAL.MoveNext()
        Loop
        rsCAL.Close()
        rsCAL = Nothing

    End Sub

    ''' <summary>
    ''' Loads the competition's circuits in round (Jornada) order into the grid, with empty Jugador,
    ''' Equipo, Pais and Tiempo columns and zero ids. This is the same query as
    ''' Cargar_Calendario_Velocidad_Pole but without a Temporada column.
    ''' </summary>
    Sub Cargar_Calendario()
        Dim Tabla As New DataSet

        sql = ""
        sql = sql & "SELECT EST.nbEstadio as Circuito"
        sql = sql & ", '' as Jugador"
        sql = sql & ", '' as Equipo"
        sql = sql & ", '' as Pais"
        sql = sql & ", '' as Tiempo"
        sql = sql & ", CAL.idEstadio as NidCircuito "
        sql = sql & ", 0 as NidJugador"
        sql = sql & ", 0 as NidEquipo"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Estadios EST ON EST.idEstadio = CAL.idEstadio"

        sql = sql & " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sql = sql & " ORDER BY Jornada"

        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)

        ' On a query error the message is shown and the column setup is skipped, because the named
        ' columns would not exist on an unbound grid.
        Try
            odbcAdapter.Fill(Tabla)
            dgv.DataSource = Tabla.Tables(0).DefaultView()

        Catch ex As Exception

            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        dgv.Columns("Circuito").Width = 200
        dgv.Columns("Jugador").Width = 200
        dgv.Columns("Equipo").Width = 200
        dgv.Columns("Tiempo").Width = 150

        dgv.Columns("Pais").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("Tiempo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub

    ''' <summary>
    ''' Shows the record for every circuit in the prefix's Circuitos table; this query does not
    ''' filter by competition. For motorcycles each class has its own set of Record columns,
    ''' selected by a suffix.
    ''' </summary>
    Sub Cargar_Records_Historico()
        Dim Tabla As New DataSet
        Dim TablaRecord As String = ""

        ' For motorcycles the suffix is "_" plus the numeric division. For example, division "3"
        ' reads RecordAño_3, RecordPiloto_3 and so on. For cars there is no suffix, and the
        ' unsuffixed columns are read.
        Select Case cbDep.SelectedItem.indice
            Case DEP_MOT
                TablaRecord = "_" & Val(txt_Division.Text)
        End Select

        sql = ""
        sql = sql & "SELECT Estadio as Circuito"
        ' CARACTERISTICA DEL RECORD
        sql = sql & ", IF(ISNULL(RecordAño" & TablaRecord & "), 0, RecordAño" & TablaRecord & ") as Temporada"
        sql = sql & ", IF(ISNULL(RecordPiloto" & TablaRecord & "), '', RecordPiloto" & TablaRecord & ") as Jugador"
        sql = sql & ", IF(ISNULL(RecordEquipo" & TablaRecord & "), '', RecordEquipo" & TablaRecord & ") as Equipo"
        sql = sql & ", IF(ISNULL(RecordTiempo" & TablaRecord & "), '', RecordTiempo" & TablaRecord & ") as Tiempo"
        sql = sql & ", IF(ISNULL(RecordNidJugador" & TablaRecord & "), 0, RecordNidJugador" & TablaRecord & ") as NidJugador"
        sql = sql & ", IF(ISNULL(RecordNidEquipo" & TablaRecord & "), 0, RecordNidEquipo" & TablaRecord & ") as NidEquipo"

        sql = sql & ", IF(ISNULL(Nid_Estadio), 0, Nid_Estadio) as NidCircuito"
        sql = sql & " FROM " & PREFIX_TABLA_HIS & "Circuitos"

        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(Tabla)
            dgv.DataSource = Tabla.Tables(0).DefaultView()

        Catch ex As Exception

            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        dgv.Columns("Circuito").Width = 200
        dgv.Columns("Jugador").Width = 200
        dgv.Columns("Equipo").Width = 200
        dgv.Columns("Tiempo").Width = 150

        dgv.Columns("Tiempo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Refresh()

    End Sub

    ''' <summary>
    ''' Fills each grid row from the VueltaRapida row matching the selected season, the row's
    ''' circuit and the given Tipo. It runs one query per row and leaves grid cells as they were
    ''' when there is no match or a field is NULL.
    ''' </summary>
    Sub Cargar_Vueltas_Rapidas(ByVal iTipo As Short)
        Dim i As Short
        ' The grid must already hold a NidCircuito column, as built by the calendar loaders.
        For i = 0 To dgv.RowCount - 1
            sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "VueltaRapida"
            sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
            sql = sql & "   AND NidCircuito = " & Trim(dgv.Item("NidCircuito", i).Value)
            sql = sql & "   AND Tipo = " & Trim(iTipo)
            rsHis = New ADODB.Recordset
            rsHis.Open(sql, bdMySQL)
            If Not rsHis.EOF Then
                If Not IsDBNull(rsHis.Fields("Jugador").Value) Then dgv.Item("Jugador", i).Value = Trim(rsHis.Fields("Jugador").Value)
                If Not IsDBNull(rsHis.Fields("Equipo").Value) Then dgv.Item("Equipo", i).Value = Trim(rsHis.Fields("Equipo").Value)
                If Not IsDBNull(rsHis.Fields("NidJugador").Value) Then dgv.Item("NidJugador", i).Value = Trim(rsHis.Fields("NidJugador").Value)
                If Not IsDBNull(rsHis.Fields("NidEquipo").Value) Then dgv.Item("NidEquipo", i).Value = Trim(rsHis.Fields("NidEquipo").Value)
                If Not IsDBNull(rsHis.Fields("Pais").Value) Then dgv.Item("Pais", i).Value = Trim(rsHis.Fields("Pais").Value)
                If Not IsDBNull(rsHis.Fields("Tiempo").Value) Then dgv.Item("Tiempo", i).Value = Trim(rsHis.Fields("Tiempo").Value)
            End If
            rsHis.Close()
            rsHis = Nothing
        Next

    End Sub

    Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click
        Select Case iOpcionMenu
            Case OPC_MENU_VRAPIDA

        End Select
    End Sub

    ''' <summary>
    ''' Loads the clicked row into the edit area. The circuit name goes into the group box caption
    ''' and the id into txt_idCircuito. Both are written back when saving.
    ''' </summary>
    Private Sub dgv_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellClick
        ' iRowItem is not declared in this class. A header click gives -1 and is ignored.
        iRowItem = e.RowIndex
        If iRowItem < 0 Then Exit Sub

        GroupBox_ITEM.Text = If(IsDBNull(dgv.Item("Circuito", iRowItem).Value), "", dgv.Item("Circuito", iRowItem).Value)
        txt_idCircuito.Text = dgv.Item("NidCircuito", iRowItem).Value

        'PONER JUGADOR
        Dim i As Short
        ' An id of 0 means no stored rider. The combo is then left as it is, so it shows whatever
        ' was selected before.
        Select Case dgv.Item("NidJugador", iRowItem).Value
            Case 0
            Case Else
                For i = 0 To cbJug.Items.Count - 1
                    If cbJug.Items(i).indice = dgv.Item("NidJugador", iRowItem).Value Then
                        cbJug.SelectedIndex = i
                        Exit For
                    End If
                Next
        End Select

        'PONER EQUIPO
        Select Case dgv.Item("NidEquipo", iRowItem).Value
            Case 0
            Case Else
                For i = 0 To cbEqu.Items.Count - 1
                    If cbEqu.Items(i).indice = dgv.Item("NidEquipo", iRowItem).Value Then
                        cbEqu.SelectedIndex = i
                        Exit For
                    End If
                Next
        End Select

        ' Tiempo is split as minutes:seconds.thousandths. For example, "1:23.456" gives 1, 23 and
        ' 456. A speed value such as "312:045." gives 312 and 045, with an empty third part for
        ' the hidden field.
        If Trim(dgv.Item("Tiempo", iRowItem).Value) <> "" Then

            Dim Tiempo() As String = Split(Trim(dgv.Item("Tiempo", iRowItem).Value), ":")
            Dim Segundos() As String = Split(Tiempo(1), ".")

            txt_Tiempo_Min.Text = Tiempo(0)
            txt_Tiempo_Seg.Text = Segundos(0)
            txt_Tiempo_Dec.Text = Segundos(1)
        End If

        ' Only these menu values copy the row's season into txt_Año. Every grid built in this form
        ' has a Temporada column.
        Select Case iOpcionMenu
            Case OPC_MENU_RECORD
                'HISTÓRICO DE CIRCUITOS
                txt_Año.Text = Trim(dgv.Item("Temporada", iRowItem).Value)
            Case 1, 3, 4
                txt_Año.Text = Trim(dgv.Item("Temporada", iRowItem).Value)
        End Select

        ' Saving is allowed only after a row has been picked. Limpiar_Campos turns this off again.
        btnAceptar.Enabled = True
    End Sub

    Private Sub cbJug_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbJug.SelectedIndexChanged
        ' Limpiar_Campos sets the index to -1, which raises this event, so the guard is needed.
        If cbJug.SelectedIndex < 0 Then Exit Sub
        ' The country is the "Pais" of the rider item's second value ("Pais"="ESP"##"PaisCOI"="...").
        txt_Pais.Text = GetCampoResultado(cbJug.SelectedItem.indice2, "Pais")
    End Sub

    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
        ' Each save routine ends by calling Mostrar_Datos_Competicion, so the grid is reloaded and
        ' the edit fields are cleared after every save.
        If Not Chequear_Campos() Then Exit Sub

        Select Case iOpcionMenu
            Case OPC_MENU_VRAPIDA
                'VUELTA RÁPIDA
                Grabar_PoleRapida_Velocidad(OPC_MENU_VRAPIDA)

            Case OPC_MENU_POLE_RAPIDA
                'POLE RÁPIDA
                Grabar_PoleRapida_Velocidad(OPC_MENU_POLE_RAPIDA)

            Case OPC_MENU_VELOCIDAD

                'VELOCIDAD MÁXIMA
                Grabar_PoleRapida_Velocidad(OPC_MENU_VELOCIDAD)

            Case OPC_MENU_RECORD
                'HISTÓRICO DE CIRCUITOS
                Grabar_Records_Historico()

        End Select

    End Sub

    ''' <summary>
    ''' Discards the edits and the row selection without touching the database.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        Limpiar_Campos(True)
    End Sub

    ''' <summary>
    ''' Resets the edit area and disables btnAceptar. bClear only controls whether the grid's
    ''' highlighted row is cleared too.
    ''' </summary>
    Sub Limpiar_Campos(ByVal bClear As Boolean)
        cbJug.Text = ""
        cbJug.SelectedIndex = -1
        cbEqu.Text = ""
        cbEqu.SelectedIndex = -1
        txt_Pais.Text = ""
        txt_Tiempo_Min.Text = ""
        txt_Tiempo_Seg.Text = ""
        txt_Tiempo_Dec.Text = ""

        If bClear Then
            dgv.ClearSelection()
        End If

        GroupBox_ITEM.Text = ""
        txt_idCircuito.Text = ""
        txt_Año.Text = ""

        btnAceptar.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. The first failing check shows its message,
    ''' focuses its field and leaves the result False.
    ''' </summary>
    Function Chequear_Campos() As Boolean
        Chequear_Campos = False
        If Trim(txt_idCircuito.Text) = "" Then
            MsgBox("DEBES DE ELEGIR UN CIRCUITO", MsgBoxStyle.Exclamation, "")
        ElseIf cbJug.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN PILOTO", MsgBoxStyle.Exclamation, "")
            cbJug.Focus()
        ElseIf cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            cbEqu.Focus()
        ElseIf Not IsNumeric(txt_Año.Text) Then
            MsgBox("LA TEMPORADA DEBE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
            txt_Año.Focus()
        Else
            Select Case iOpcionMenu
                Case 3, 4
                    If Not IsNumeric(txt_Año.Text) Then
                        MsgBox("LA TEMPORADA DEBE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                        txt_Año.Focus()
                        Exit Function
                    End If
            End Select

            ' Speed mode needs only numeric kilometres and metres, with no upper limit. The other
            ' modes need minutes and seconds from 0 to 59 and exactly three characters for
            ' thousandths. For example, 1, 5 and "234" pass, and "23" fails the length check.
            Select Case iOpcionMenu
                Case OPC_MENU_VELOCIDAD
                    If Trim(txt_Tiempo_Min.Text) = "" Then
                        MsgBox("DEBES DE INTRODUCIR LOS KILOMETROS", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Min.Focus()

                    ElseIf Not IsNumeric(txt_Tiempo_Min.Text) Then
                        MsgBox("LOS KILOMETROS DEBEN DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Min.Focus()

                    ElseIf Trim(txt_Tiempo_Seg.Text) = "" Then
                        MsgBox("DEBES DE INTRODUCIR LOS METROS", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Seg.Focus()

                    ElseIf Not IsNumeric(txt_Tiempo_Seg.Text) Then
                        MsgBox("LOS METROS DEBEN DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Seg.Focus()

                    Else
                        Chequear_Campos = True
                    End If

                Case Else

                    If Trim(txt_Tiempo_Min.Text) = "" Then
                        MsgBox("DEBES DE INTRODUCIR LOS MINUTOS", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Min.Focus()

                    ElseIf Not IsNumeric(txt_Tiempo_Min.Text) Then
                        MsgBox("LOS MINUTOS DEBEN DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Min.Focus()

                    ElseIf CShort(txt_Tiempo_Min.Text) > 59 Then
                        MsgBox("LOS MINUTOS NO PUEDEN SE MAYOR DE 59", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Min.Focus()

                    ElseIf Trim(txt_Tiempo_Seg.Text) = "" Then
                        MsgBox("DEBES DE INTRODUCIR LOS SEGUNDOS", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Seg.Focus()

                    ElseIf Not IsNumeric(txt_Tiempo_Seg.Text) Then
                        MsgBox("LOS SEGUNDOS DEBEN DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Seg.Focus()

                    ElseIf CShort(txt_Tiempo_Seg.Text) > 59 Then
                        MsgBox("LOS SEGUNDOS NO PUEDEN SE MAYOR DE 59", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Seg.Focus()

                    ElseIf Trim(txt_Tiempo_Dec.Text) = "" Then
                        MsgBox("DEBES INTRODUCIR LAS MILÉSIMAS", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Dec.Focus()

                    ElseIf Not IsNumeric(txt_Tiempo_Dec.Text) Then
                        MsgBox("LAS MILÉSIMAS DEBEN DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Dec.Focus()

                    ElseIf Len(txt_Tiempo_Dec.Text) <> 3 Then
                        MsgBox("LAS MILÉSIMAS DEBEN DE TENER 3 DÍGITOS", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Dec.Focus()

                    Else
                        Chequear_Campos = True
                    End If

            End Select
        End If
    End Function

    ''' <summary>
    ''' Upserts the VueltaRapida row keyed by the combo season, circuit and Tipo. Tipo is set only
    ''' when the row is new, and all other fields are overwritten with the edit values.
    ''' </summary>
    Sub Grabar_Vuelta_Rapida(ByVal iTipo As Short)
        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "VueltaRapida"
        sql = sql & " WHERE Temporada = " & Trim(cbTem.SelectedItem.indice)
        sql = sql & "   AND NidCircuito = " & Trim(txt_idCircuito.Text)
        sql = sql & "   AND Tipo = " & Trim(iTipo)
        rsHis = New ADODB.Recordset
        rsHis.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' No match creates a new row, so a given season, circuit and Tipo gets at most one row
        ' through this routine.
        If rsHis.EOF Then
            rsHis.AddNew()
            rsHis.Fields("Tipo").Value = iTipo
        End If

        rsHis.Fields("Temporada").Value = cbTem.SelectedItem.indice
        rsHis.Fields("Modalidad").Value = Trim(txt_Division.Text)
        rsHis.Fields("Circuito").Value = GroupBox_ITEM.Text
        rsHis.Fields("NidCircuito").Value = Trim(txt_idCircuito.Text)

        rsHis.Fields("Jugador").Value = cbJug.SelectedItem.nombre
        rsHis.Fields("NidJugador").Value = cbJug.SelectedItem.indice

        rsHis.Fields("Equipo").Value = cbEqu.SelectedItem.nombre
        rsHis.Fields("NidEquipo").Value = cbEqu.SelectedItem.indice

        rsHis.Fields("Pais").Value = Trim(txt_Pais.Text)

        ' Speed is stored as km:metres with three-digit padding and a trailing dot, for example
        ' 312 and 45 give "312:045.". Times pad the seconds to two digits and append the
        ' thousandths, for example 1, 5 and 234 give "1:05.234".
        Select Case iTipo
            Case OPC_MENU_VELOCIDAD
                rsHis.Fields("Tiempo").Value = Trim(txt_Tiempo_Min.Text) & ":" & String.Format("{0:000}", CInt(txt_Tiempo_Seg.Text)) & "."
            Case Else
                rsHis.Fields("Tiempo").Value = Trim(txt_Tiempo_Min.Text) & ":" & String.Format("{0:00}", CInt(txt_Tiempo_Seg.Text)) & "." & _
                                               Trim(txt_Tiempo_Dec.Text)
        End Select

        rsHis.Update()
        rsHis.Close()
        Mostrar_Datos_Competicion()
    End Sub

    ''' <summary>
    ''' Writes the all-time record into the circuit's existing row in the Circuitos table. It never
    ''' creates a row. The columns come from the same suffix rule as Cargar_Records_Historico.
    ''' </summary>
    Sub Grabar_Records_Historico()
        Dim TablaRecord As String = ""
        ' Here the suffix uses txt_Division.Text as typed, not Val of it as the loader does. For
        ' division "2" both give "_2".
        Select Case cbDep.SelectedItem.indice
            Case DEP_MOT
                TablaRecord = "_" & txt_Division.Text
        End Select

        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "Circuitos"
        sql = sql & " WHERE Nid_Estadio = " & Trim(txt_idCircuito.Text)
        rsHis = New ADODB.Recordset
        rsHis.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Without a matching circuit row there is nothing to update, so the routine warns and
        ' stops.
        If rsHis.EOF Then
            MsgBox("NO EXITE EL CIRCUITO", MsgBoxStyle.Critical, "")
            rsHis.Close()
            Exit Sub
        End If

        rsHis.Fields("RecordAño" & TablaRecord).Value = Trim(txt_Año.Text)
        rsHis.Fields("RecordPiloto" & TablaRecord).Value = cbJug.SelectedItem.nombre
        rsHis.Fields("RecordNidJugador" & TablaRecord).Value = cbJug.SelectedItem.indice

        rsHis.Fields("RecordEquipo" & TablaRecord).Value = cbEqu.SelectedItem.nombre
        rsHis.Fields("RecordNidEquipo" & TablaRecord).Value = cbEqu.SelectedItem.indice

        ' The time is stored in the same m:ss.ddd form that dgv_CellClick splits. Minutes are
        ' written as entered and seconds are padded to two digits.
        rsHis.Fields("RecordTiempo" & TablaRecord).Value = Trim(txt_Tiempo_Min.Text) & ":" & String.Format("{0:00}", CInt(txt_Tiempo_Seg.Text)) & "." & _
                                                           Trim(txt_Tiempo_Dec.Text)

        rsHis.Update()
        rsHis.Close()
        Mostrar_Datos_Competicion()
    End Sub

    ''' <summary>
    ''' Fills each calendar row from the VueltaRapida row matching its circuit, the given Tipo and
    ''' the numeric division, whatever the season. That row's Temporada is shown, so the grid lists
    ''' the standing best across seasons.
    ''' </summary>
    Sub Cargar_Records_Velocidad_Pole(ByVal iTipo As Short)

        Dim i As Short
        For i = 0 To dgv.RowCount - 1
            sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "VueltaRapida"
            sql = sql & "   WHERE NidCircuito = " & Trim(dgv.Item("NidCircuito", i).Value)
            sql = sql & "   AND Tipo = " & Trim(iTipo)
            ' Val turns the division text into a number, so text that is not numeric becomes 0 and
            ' matches Modalidad 0.
            sql = sql & "   AND Modalidad = " & Trim(Val(txt_Division.Text))

            rsHis = New ADODB.Recordset
            rsHis.Open(sql, bdMySQL)
            ' Only the first matching row is used. NULL fields leave the grid's empty text or zero
            ' ids in place.
            If Not rsHis.EOF Then
                If Not IsDBNull(rsHis.Fields("Temporada").Value) Then dgv.Item("Temporada", i).Value = Trim(rsHis.Fields("Temporada").Value)
                If Not IsDBNull(rsHis.Fields("Jugador").Value) Then dgv.Item("Jugador", i).Value = Trim(rsHis.Fields("Jugador").Value)
                If Not IsDBNull(rsHis.Fields("Equipo").Value) Then dgv.Item("Equipo", i).Value = Trim(rsHis.Fields("Equipo").Value)
                If Not IsDBNull(rsHis.Fields("NidJugador").Value) Then dgv.Item("NidJugador", i).Value = Trim(rsHis.Fields("NidJugador").Value)
                If Not IsDBNull(rsHis.Fields("NidEquipo").Value) Then dgv.Item("NidEquipo", i).Value = Trim(rsHis.Fields("NidEquipo").Value)
                If Not IsDBNull(rsHis.Fields("Pais").Value) Then dgv.Item("Pais", i).Value = Trim(rsHis.Fields("Pais").Value)
                If Not IsDBNull(rsHis.Fields("Tiempo").Value) Then dgv.Item("Tiempo", i).Value = Trim(rsHis.Fields("Tiempo").Value)
            End If

            rsHis.Close()
            rsHis = Nothing
        Next i

    End Sub

    ''' <summary>
    ''' Builds the grid skeleton for the three timed modes: one row per calendar circuit in round
    ''' order. It includes empty Temporada, Jugador, Equipo, Pais and Tiempo columns and zero ids,
    ''' which the per-row fill and dgv_CellClick expect to find.
    ''' </summary>
    Sub Cargar_Calendario_Velocidad_Pole()
        Dim Tabla As New DataSet

        sql = ""
        sql = sql & "SELECT EST.nbEstadio as Circuito"
        sql = sql & ", '' as Temporada"
        sql = sql & ", '' as Jugador"
        sql = sql & ", '' as Equipo"
        sql = sql & ", '' as Pais"
        sql = sql & ", '' as Tiempo"
        sql = sql & ", CAL.idEstadio as NidCircuito "
        ' Zero ids tell dgv_CellClick that a row has no rider or team to select.
        sql = sql & ", 0 as NidJugador"
        sql = sql & ", 0 as NidEquipo"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Estadios EST ON EST.idEstadio = CAL.idEstadio"

        sql = sql & " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sql = sql & " ORDER BY Jornada"

        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(Tabla)
            dgv.DataSource = Tabla.Tables(0).DefaultView()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' The grid is read-only and fixed in layout. All edits go through the fields below it and
        ' are written by the Grabar routines.
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        dgv.Columns("Circuito").Width = 150
        dgv.Columns("Temporada").Width = 75
        dgv.Columns("Jugador").Width = 200
        dgv.Columns("Equipo").Width = 150
        dgv.Columns("Tiempo").Width = 150

        dgv.Columns("Pais").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("Tiempo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub

    ''' <summary>
    ''' Upserts the best-result row for the selected circuit, Tipo (the menu option) and division.
    ''' The season is not part of the key, so each save overwrites that row and stores txt_Año as
    ''' its season.
    ''' </summary>
    Sub Grabar_PoleRapida_Velocidad(ByVal iTipo As Short)

        sql = "SELECT * FROM " & PREFIX_TABLA_HIS & "VueltaRapida"
        sql = sql & "   WHERE NidCircuito = " & Trim(txt_idCircuito.Text)
        sql = sql & "   AND Tipo = " & Trim(iTipo)
        ' The key must match the one Cargar_Records_Velocidad_Pole reads with. Otherwise a saved
        ' value would not appear after the reload.
        sql = sql & "   AND Modalidad = " & Trim(Val(txt_Division.Text))

        rsHis = New ADODB.Recordset
        rsHis.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' When no row exists, a new one is added and Tipo is set only here. An existing row keeps
        ' its Tipo.
        If rsHis.EOF Then
            rsHis.AddNew()
            rsHis.Fields("Tipo").Value = iTipo
        End If

        ' CInt cannot fail here because Chequear_Campos has already required a numeric season.
        rsHis.Fields("Temporada").Value = CInt(txt_Año.Text)
        rsHis.Fields("Modalidad").Value = Trim(txt_Division.Text)
        rsHis.Fields("Circuito").Value = GroupBox_ITEM.Text
        rsHis.Fields("NidCircuito").Value = Trim(txt_idCircuito.Text)

        rsHis.Fields("Jugador").Value = cbJug.SelectedItem.nombre
        rsHis.Fields("NidJugador").Value = cbJug.SelectedItem.indice

        rsHis.Fields("Equipo").Value = cbEqu.SelectedItem.nombre
        rsHis.Fields("NidEquipo").Value = cbEqu.SelectedItem.indice

        rsHis.Fields("Pais").Value = Trim(txt_Pais.Text)

        ' For speed, kilometres and metres become "km:mmm.", for example 312 and 45 give
        ' "312:045.". Other types store "m:ss.ddd", for example 1, 5 and 234 give "1:05.234".
        Select Case iTipo
            Case OPC_MENU_VELOCIDAD
                rsHis.Fields("Tiempo").Value = Trim(txt_Tiempo_Min.Text) & ":" & String.Format("{0:000}", CInt(txt_Tiempo_Seg.Text)) & "."
            Case Else
                rsHis.Fields("Tiempo").Value = Trim(txt_Tiempo_Min.Text) & ":" & String.Format("{0:00}", CInt(txt_Tiempo_Seg.Text)) & "." & _
                                               Trim(txt_Tiempo_Dec.Text)
        End Select

        rsHis.Update()
        rsHis.Close()

        ' Reloads the grid so the saved values show, and clears the edit fields.
        Mostrar_Datos_Competicion()

    End Sub

End Class

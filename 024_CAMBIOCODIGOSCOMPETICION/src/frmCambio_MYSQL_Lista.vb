''' <summary>
''' Loads one sport's competitions from MySQL over ODBC into the grid, then either renumbers the
''' ticked ones or changes their state. Load sets up the shared globals (today's date, log name,
''' letter table, connection) and the option list. btnCargar calls Sacar_Competiciones, which fills
''' dgvCom and proposes a starting id in txt_idCompe. btnCambiar walks the ticked rows, giving each
''' a consecutive new id and passing the change on to the helper routines, while btnAnular sends the
''' chosen state to each ticked row. Changing the option or the sport clears the grid, so a load
''' must follow the choice; ListBox1 collects processed competitions and ListBox2 failures or
''' unfinished matches.
''' </summary>
Public Class frmCambio_MYSQL_Lista
    ''' <summary>
    ''' Set only by Sacar_Competiciones: True when the query filled without an exception, False when
    ''' it threw. btnCargar reads it right after the call to decide whether to report a load error.
    ''' </summary>
    Private bCompeticionesOk As Boolean

    Private Sub frmCambio_MYSQL_Lista_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area; for example a
        ' 1920-wide area and an 800-wide form give Left = 560.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        ' Arranque: fecha y hora del alta (usrAlta = AAAAMMDD-HHmm-AUTO), log del día, letras de grupos
        ' de los cuadros, y la conexión MySQL del modo de trabajo del fichero de configuración.
        sFechaHoy = String.Format("{0:yyyyMMdd}", My.Computer.Clock.LocalTime)
        ' Holds only the two-digit hour here; btnCambiar appends the current minutes at click
        ' time, so for example 09 becomes 0937.
        sHoraHoy = String.Format("{0:HH}", My.Computer.Clock.LocalTime)
        ' One log file name per run date, built from the yyyyMMdd string above.
        FicheroLogGeneral = "c:\Drasara\log\CambioCodigosCompeticion_" & sFechaHoy & ".log"
        ' Index 0 is empty so that letter N sits at index N: 1 is A and 26 is Z.
        T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        iModoTrabajo = Leer_ModoTrabajo_XML()
        bX64 = Environment.Is64BitProcess
        ' The process bitness is passed to the opener, and the result is kept in the shared module
        ' flag.
        Modulos_Connection_String_odbc.bMySQLAbierta = Abrir_BBDD_MySQL_ODBC("W", bX64)

        cbOpc.Items.Clear()
        ' The second argument is what cbOpc_SelectedIndexChanged switches on: 1 enables btnCambiar
        ' and 2 enables btnAnular.
        cbOpc.Items.Add(New addLista("Cambiar Códigos de Competición", 1, 0))
        ' Both state options share the value 2 and differ only in the third value, which btnAnular
        ' sends as the new state: 7 here and 100 for cancelling.
        cbOpc.Items.Add(New addLista("Finalizar Competiciones", 2, 7))
        cbOpc.Items.Add(New addLista("Anular Competiciones", 2, 100))

        ' The named columns must exist before any load, because every other routine addresses
        ' cells by column name.
        Sacar_Cabeceras_Datagrid_Compe(dgvCom)
        Cargar_Deportes_Combo(cbDep, "", False)


        CbTemp.Items.Clear()
        Dim yy As Short = My.Computer.Clock.LocalTime.Year
        Dim i As Short
        ' Lists seasons from the current year Y down to Y-20, 21 entries in all; each item's text
        ' and value are the year, later matched against Temporada.
        For i = yy To (My.Computer.Clock.LocalTime.Year - 20) Step -1
            CbTemp.Items.Add(New addLista((Trim(i)), (i), 0))
        Next
    End Sub


    Private Sub btnCambiar_Click(sender As Object, e As EventArgs) Handles btnCambiar.Click
        Dim i As Short
        Dim bPost2008 As Boolean
        Dim nid As Integer
        Dim maxReg As Integer
        Dim bResultado As Boolean
        ' A starting id is required; Sacar_Competiciones proposes one, but the user can clear or
        ' edit it.
        If Trim(txt_idCompe.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL PRIMER ID DE LA NUEVAS COMPETICIONES (se sumará 1 a las siguientes)", vbExclamation, "")
            Exit Sub
        End If

        sHoraHoy = sHoraHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) 'le añado los minutos|

        ListBox1.Items.Clear()
        ListBox2.Items.Clear()


        'cargo el dato
        nid = txt_idCompe.Text
        ' Upper bound of this sport's id range for COMPETICIONES; the loop stops once the next id
        ' would pass it.
        maxReg = GetRangoMasAlto("COMPETICIONES", cbDep.SelectedItem.indice)

        ' Only these sport values set bPost2008, and the flag goes only to
        ' Cambiar_Codigo_Competicion.
        Select Case cbDep.SelectedItem.indice
            Case 12, 112, 212, 72, 173
                bPost2008 = True
            Case Else
                bPost2008 = False
        End Select
        Me.Cursor = Cursors.WaitCursor
        ' Only rows whose checkbox is ticked are processed, in grid order, which is idCompe order
        ' from the query.
        For i = 0 To dgvCom.RowCount - 1
            'marcado para cambiar
            If dgvCom.Item("chkCompe", i).Value = True Then
                'cambio codigos competicion
                bResultado = Cambiar_Codigo_Competicion(CInt(dgvCom.Item("idCompe", i).Value), nid, 7, bPost2008)
                ' Dependent tables are updated only when the main renumbering succeeded. A failure
                ' goes to ListBox2 as the zero-padded new id plus the name, for example 123 gives
                ' "00123-Name".
                If bResultado = True Then
                    'cambio codigos fases
                    Cambiar_Codigo_Competicion_Fases(CInt(dgvCom.Item("idCompe", i).Value), nid, 7)
                    'cambio Servicios Competicion 
                    Cambiar_Servicios_Competicion(CInt(dgvCom.Item("idCompe", i).Value), nid, 7)
                    'cambio codigo enListas - NO HARÁ FALTA PORQUE NO HAY 2008 POST
                    Cambiar_En_Listas_Competiciones(CInt(dgvCom.Item("idCompe", i).Value), nid)
                    'cambio codigo Alias
                    Cambiar_En_Alias_Competiciones(CInt(dgvCom.Item("idCompe", i).Value), nid)

                    'añado en Historico
                    Añadir_en_Historico_Competiciones(nid, cbDep.SelectedItem.indice)
                    'añado en GESCA de GARBETO Y GSM
                    CambiarEnTableGarbetoGSM(CInt(dgvCom.Item("idCompe", i).Value), nid, NewNbCompe, newOpcresultados)

                    ' Each ListBox1 entry keeps the competition name, its new id and its old id.
                    ListBox1.Items.Add(New addLista(CStr(dgvCom.Item("nbCompe", i).Value), nid, CInt(dgvCom.Item("idCompe", i).Value)))
                    Dim Strint As String = String.Format("{0:00000}", (CInt(dgvCom.Item("idCompe", i).Value)))
                Else
                    ListBox2.Items.Add(New addLista(String.Format("{0:00000}", (nid)) & "-" & Trim(CStr(dgvCom.Item("nbCompe", i).Value)), nid, CInt(dgvCom.Item("idCompe", i).Value)))
                End If
                ' The id advances on failure too, so a failed row uses up an id. Starting at 5000
                ' with A ok, B failed and C ok, A gets 5000, B is reported at 5001, and C gets
                ' 5002.
                nid = nid + 1
                ' The check runs after the increment. With maxReg 5002 and a start of 5001, row 1
                ' gets 5001, row 2 gets 5002, then nid 5003 stops the loop and names row 2 as the
                ' last one processed.
                If nid > maxReg Then
                    MsgBox("Se ha alcanzado el rango mas alto, no se crean mas competiciones. Hay que asignar un nuevo rango. Ultima procesada: " & Trim(CStr(dgvCom.Item("nbCompe", i).Value)))
                    Exit For
                End If

            End If

        Next
        Me.Cursor = Cursors.Default
        MsgBox("FIN")
    End Sub

    Private Sub cbOpc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbOpc.SelectedIndexChanged
        If cbOpc.SelectedIndex < 0 Then Exit Sub
        'indice 1=cambio  2=cambia estado
        btnCambiar.Enabled = False
        btnAnular.Enabled = False

        Select Case cbOpc.SelectedItem.indice
            Case 1
                btnCambiar.Enabled = True
            Case 2, 3
                btnAnular.Enabled = True
        End Select

        ' Everything is reset, so a grid loaded under one option is never processed under another;
        ' the user must pick a sport and load again.
        dgvCom.Rows.Clear()
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        cbDep.Text = ""
        cbDep.SelectedIndex = -1
        txt_Fecha.Text = ""
        txt_idCompe.Text = ""

    End Sub

    Private Sub chkTodas_CheckedChanged(sender As Object, e As EventArgs) Handles chkTodas.CheckedChanged
        If cbOpc.SelectedIndex < 0 Then Exit Sub
        Select Case cbOpc.SelectedItem.indice 'indice 1=cambio  2=cambia estado
            ' In renumber mode, rows with a negative idEstadoCal (-7000 or -9000 from
            ' Sacar_Competiciones) are always unticked, and only rows with value 1 follow the
            ' master checkbox.
            Case 1
                Dim i As Short
                For i = 0 To dgvCom.RowCount - 1
                    If dgvCom.Item("idEstadoCal", i).Value < 0 Then
                        dgvCom.Item("chkCompe", i).Value = False
                    Else
                        dgvCom.Item("chkCompe", i).Value = chkTodas.Checked
                    End If
                Next

                Select Case chkTodas.Checked
                    Case True
                        ' The warning appears only when ticking, not when unticking.
                        MsgBox("SOLO SE HA ACTIVADO EL CHECK DE LAS COMPETICIONES TERMINADAS (en negro)", vbExclamation, "")

                End Select

            ' In state mode every row follows the master checkbox, whatever its calendar check.
            Case 2
                Dim i As Short
                For i = 0 To dgvCom.RowCount - 1
                    dgvCom.Item("chkCompe", i).Value = chkTodas.Checked
                Next
        End Select
    End Sub

    Private Sub btnAnular_Click(sender As Object, e As EventArgs) Handles btnAnular.Click
        Dim i As Short
        For i = 0 To dgvCom.RowCount - 1
            If dgvCom.Item("chkCompe", i).Value = True Then
                ' indice2 of the chosen option (7 or 100) becomes the new state. The return value
                ' is not read, so every ticked row is listed in ListBox1.
                Cambiar_Estado_Competicion(CInt(dgvCom.Item("idCompe", i).Value), cbOpc.SelectedItem.indice2)
                ListBox1.Items.Add(New addLista(Trim(CStr(dgvCom.Item("nbCompe", i).Value)), CInt(dgvCom.Item("idCompe", i).Value), 0))
            End If
        Next
        MsgBox("FIN")
    End Sub

    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged

    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        ' Takes characters 1-2, 4-5 and 7-10 of the selected date's text, which assumes a
        ' dd/MM/yyyy display. The result, dd-MM-yyyy, matches the day-month-year input that
        ' Sacar_Competiciones converts.
        txt_Fecha.Text = Mid(MonthCalendar1.SelectionStart, 1, 2) & "-" & Mid(MonthCalendar1.SelectionStart, 4, 2) & "-" & Mid(MonthCalendar1.SelectionStart, 7, 4)
        MonthCalendar1.Visible = False
    End Sub

    Private Sub btnCalendario_Click(sender As Object, e As EventArgs) Handles btnCalendario.Click
        ' The button toggles the calendar; when showing it, BringToFront keeps it above the grid.
        If MonthCalendar1.Visible = True Then
            MonthCalendar1.Visible = False
            Exit Sub
        End If
        MonthCalendar1.Visible = True
        MonthCalendar1.BringToFront()
    End Sub

    Private Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click
        If cbDep.SelectedIndex < 0 Then
            MsgBox("NO HA ELEGIDO NINGÚN DEPORTE", vbExclamation, "")
            Exit Sub
        End If
        chkTodas.Checked = False
        txt_idCompe.Text = ""
        txt_Total.Text = ""
        ' A season or a creation date is required; when both are set, Sacar_Competiciones uses the
        ' season.
        If CbTemp.SelectedIndex < 0 AndAlso Trim(txt_Fecha.Text) = "" Then
            MsgBox("Hay que elegir una temporada o un fecha de creación", vbCritical)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Sacar_Competiciones()
        ' The flag tells a failed query apart from one that simply returned no rows.
        If Not bCompeticionesOk Then
            Me.Cursor = Cursors.Default
            MsgBox("ERROR AL CARGAR LAS COMPETICIONES", vbCritical, "")
            Exit Sub
        End If
        ' The total counts only the rows that passed the calendar filter, not every row the query
        ' returned.
        txt_Total.Text = Trim(dgvCom.RowCount)
        Me.Cursor = Cursors.Default

        MsgBox("COMPETICIONES CARGADAS", vbInformation, "")

    End Sub

    ''' <summary>
    ''' Builds the filtered query, keeps the rows whose calendar check returns 1, -7000 or -9000,
    ''' and proposes the next free id. Returns at once if no sport is selected.
    ''' </summary>
    Public Sub Sacar_Competiciones()
        If cbDep.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim tbCompeX As DataTable
        Dim i As Integer, estCal As Integer
        Dim sFechaAlta As String = Nothing

        dgvCom.Rows.Clear()
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()

        '-----------------COMPETICIONES
        sql = "SELECT * FROM Competiciones"
        ' The sport value and the season are concatenated into the SQL text, while the date goes
        ' in as an ODBC parameter.
        sql = sql & " WHERE idDeporte IN(" & Trim(cbDep.SelectedItem.indice) & ")"
        If CbTemp.SelectedIndex > -1 Then
            sql = sql & "   AND Temporada = " & Trim(CbTemp.SelectedItem.indice)
        Else
            If Trim(txt_Fecha.Text) <> "" Then
                sFechaAlta = Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD")
                ' The first 8 characters of usrAlta are the AAAAMMDD creation date. They are
                ' compared as text with the chosen date in year-month-day order, so only
                ' competitions created strictly before that day match.
                sql = sql & " AND LEFT (usrAlta,8) < ?"
            End If
        End If
        ' Further fixed filters: state 0 or 100, category 1, and types other than 8 and 10.
        sql = sql & "   AND idEstado IN (0, 100)"
        sql = sql & "   AND idCategoria = 1"
        sql = sql & "   AND idTipoCompe NOT IN (8,10)"
        sql = sql & " ORDER BY idCompe"

        tbCompeX = New DataTable
        Try
            Dim adapter4 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            If sFechaAlta IsNot Nothing Then
                ' ODBC binds parameters by position to the ?, so the name given here is not what
                ' matches it.
                adapter4.SelectCommand.Parameters.AddWithValue("@usrAlta", sFechaAlta)
            End If
            adapter4.Fill(tbCompeX)
            adapter4.Dispose()
            bCompeticionesOk = True
        Catch ex As Exception
            ' On failure the grid stays empty and the starting id below is not computed, because
            ' the routine exits first.
            bCompeticionesOk = False
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To tbCompeX.Rows.Count - 1

            'jornada sin terminar -7000 
            'genera partidos -9000

            estCal = 1
            ' Competitions with opcAgencia = 1 skip the calendar check and keep estCal = 1.
            If Not tbCompeX.Rows(i).Item("opcAgencia") = 1 Then
                'si va con agencia, no compruebo nada
                estCal = Comprobar_Calendario(tbCompeX.Rows(i).Item("idCompe"), tbCompeX.Rows(i).Item("idDeporte"))  'jornada sin terminar, sin generar partidos ni calendario????
            End If

            ' Any other value from Comprobar_Calendario leaves the competition out of the grid
            ' entirely.
            If estCal = -9000 Or estCal = -7000 Or estCal = 1 Then
                dgvCom.Rows.Add()
                ' Values are stored as trimmed strings, so later checks such as = -7000 depend on
                ' VB's implicit string-to-number conversion.
                dgvCom.Item("idCompe", dgvCom.RowCount - 1).Value = Trim(CStr(tbCompeX.Rows(i).Item("idCompe")))
                dgvCom.Item("nbCompe", dgvCom.RowCount - 1).Value = Trim(CStr(tbCompeX.Rows(i).Item("nbCompe")))
                dgvCom.Item("idEstadoCal", dgvCom.RowCount - 1).Value = Trim(CStr(estCal))
                dgvCom.Item("opcAgencia", dgvCom.RowCount - 1).Value = Trim(CStr(tbCompeX.Rows(i).Item("opcAgencia")))
                dgvCom.Item("idTipoCompe", dgvCom.RowCount - 1).Value = Trim(CStr(tbCompeX.Rows(i).Item("idTipoCompe")))
                dgvCom.Item("usrAlta", dgvCom.RowCount - 1).Value = Trim(CStr(tbCompeX.Rows(i).Item("usrAlta")))
                dgvCom.Item("idEstado", dgvCom.RowCount - 1).Value = Trim(CStr(tbCompeX.Rows(i).Item("idEstado")))
            End If
        Next
        tbCompeX = Nothing

        txt_idCompe.Text = ""
        If cbDep.SelectedIndex >= 0 Then
            ' The proposed starting id comes from the helper over Competiciones.idCompe within
            ' this sport's COMPETICIONES range, ignoring type 10.
            txt_idCompe.Text = Sacar_Maximo_id_Tabla_con_Rangos("Competiciones", "idCompe", "AND idTipoCompe NOT IN(10)", "COMPETICIONES", cbDep.SelectedItem.indice)
        End If
        dgvCom.ClearSelection()

    End Sub


    Public Sub Sacar_Cabeceras_Datagrid_Compe(dataGrid As DataGridView)
        ' An upper bound of 50 gives 51 columns, 0 to 50. The first is a checkbox and the rest are
        ' text; only the first eight get the names the form uses.
        Dim columna(50) As DataGridViewColumn
        Dim i As Short

        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(CStr(i)))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        ' The grid must not be read-only, or the checkbox column could not be ticked.
        dataGrid.ReadOnly = False

        For i = 0 To UBound(columna)
            If i = 0 Then
                columna(i) = New DataGridViewCheckBoxColumn
            Else
                columna(i) = New DataGridViewTextBoxColumn
            End If

            columna(i).Name = "c" & Trim(CStr(i))
            columna(i).Width = 70
        Next
        dataGrid.Columns.AddRange(columna)

        ' These names are what every cell access in the form relies on.
        dataGrid.Columns(0).Name = "chkCompe"
        dataGrid.Columns(1).Name = "nbCompe"
        dataGrid.Columns(2).Name = "idCompe"
        dataGrid.Columns(3).Name = "idEstadoCal"
        dataGrid.Columns(4).Name = "opcAgencia"
        dataGrid.Columns(5).Name = "idTipoCompe"
        dataGrid.Columns(6).Name = "usrAlta"
        dataGrid.Columns(7).Name = "idEstado"

        dataGrid.Columns(0).HeaderText = ""
        dataGrid.Columns(1).HeaderText = "nbCompe"
        dataGrid.Columns(2).HeaderText = "idCompe"
        dataGrid.Columns(3).HeaderText = "idEstadoCal"
        dataGrid.Columns(4).HeaderText = "opcAgencia"
        dataGrid.Columns(5).HeaderText = "idTipoCompe"
        dataGrid.Columns(6).HeaderText = "usrAlta"
        dataGrid.Columns(7).HeaderText = "idEstado"

        dataGrid.Columns(0).Width = 40
        dataGrid.Columns(1).Width = 325


    End Sub

    Private Sub dgvCom_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCom.CellClick
        If e.RowIndex >= 0 Then
            Dim colName As String = dgvCom.Columns(e.ColumnIndex).Name
            If colName = "nbCompe" Then
                ' Clicking the name of a competition with an unfinished round (-7000) lists its
                ' unfinished matches in ListBox2.
                If dgvCom.Item("idEstadoCal", e.RowIndex).Value = -7000 Then
                    Sacar_Partidos_Calendario(CInt(dgvCom.Item("idCompe", e.RowIndex).Value))
                End If
            End If
        End If
    End Sub

    Private Sub dgvCom_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCom.CellContentClick


    End Sub

    Private Sub dgvCom_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvCom.CellFormatting
        If e.RowIndex < 0 Then Exit Sub
        ' State 100 shows green whatever the calendar result. Otherwise -7000 shows red and -9000
        ' blue, and all others keep the default black that the chkTodas message refers to.
        If dgvCom.Item("idEstado", e.RowIndex).Value = 100 Then
            dgvCom("nbCompe", e.RowIndex).Style.ForeColor = Drawing.ColorTranslator.FromHtml("#008000")

        Else
            If dgvCom.Item("idEstadoCal", e.RowIndex).Value = -7000 Then
                dgvCom("nbCompe", e.RowIndex).Style.ForeColor = Drawing.ColorTranslator.FromHtml("#FF0000")
            End If
            If dgvCom.Item("idEstadoCal", e.RowIndex).Value = -9000 Then
                dgvCom("nbCompe", e.RowIndex).Style.ForeColor = Drawing.ColorTranslator.FromHtml("#0000FF")
            End If
        End If
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then Exit Sub
        dgvCom.Rows.Clear()
        txt_Fecha.Text = ""
        ' Pre-fills the date box with this sport's latest usrAlta value, so a date filter is ready
        ' when no season is chosen.
        txt_Fecha.Text = Sacar_Maximo_usrAlta_Competiciones(cbDep.SelectedItem.indice)
    End Sub


    ''' <summary>
    ''' Reads the competition's calendar, newest phase first and then by round, counts the matches
    ''' whose state is neither 7 nor 100, and lists each of them in ListBox2.
    ''' </summary>
    Public Sub Sacar_Partidos_Calendario(iCom As Integer)
        Dim tbCale1 As DataTable
        Dim i As Integer
        Dim sPartido As String
        Dim nTotalPartidos As Int16 = 0
        Dim nTotalPartidosError As Int16 = 0

        ListBox2.Items.Clear()

        '-----------------COMPETICIONES
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(CStr(iCom))
        sql = sql & " ORDER BY codFase DESC, Jornada"
        tbCale1 = New DataTable
        Try
            Dim adapter4 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            adapter4.Fill(tbCale1)
            adapter4.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim sEstadoPartido As Object
        For i = 0 To tbCale1.Rows.Count - 1
            nTotalPartidos = nTotalPartidos + 1
            sEstadoPartido = tbCale1.Rows(i).Item("idEstado")
            'idEstado = 7 comentario o 100 terminado
            'terminas en 7 --> actualiza clasificación
            'terminas en 100 --> actualiza clasificación
            Select Case sEstadoPartido
                ' States 7 and 100 both count as finished, so nothing is listed for them.
                Case 7, 100
                Case Else
                    nTotalPartidosError = nTotalPartidosError + 1
                    sPartido = ""
                    ' The phase prefix appears only when codFase > 0. Phase 2, round 5 gives
                    ' "02-05  Home - Away  (estado = 3)", while phase 0 gives "05  Home - Away
                    ' (estado = 3)".
                    If tbCale1.Rows(i).Item("codFase") > 0 Then
                        sPartido = sPartido & String.Format("{0:00}", tbCale1.Rows(i).Item("codFase")) & "-"
                    End If
                    sPartido = sPartido & String.Format("{0:00}", tbCale1.Rows(i).Item("Jornada")) & "  "
                    sPartido = sPartido & Trim(tbCale1.Rows(i).Item("nbLoc")) & " - " & Trim(tbCale1.Rows(i).Item("nbVis"))
                    sPartido = sPartido & "  (estado = " & Trim(tbCale1.Rows(i).Item("idEstado")) & ")"

                    ListBox2.Items.Add(New addLista(sPartido, 0, 0))
            End Select

        Next
        tbCale1 = Nothing

        ' The total includes every calendar row read, finished or not.
        MsgBox("TOTAL PARTIDOS SIN FINALIZAR  " & Trim(nTotalPartidosError) & "  DE  " & Trim(nTotalPartidos))
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedIndex < 0 Then Exit Sub
        ' Copies the selected entry's text into txt_Partido so the full line can be read or
        ' copied.
        txt_Partido.Text = ListBox2.Items(ListBox2.SelectedIndex).nombre
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    End Sub
End Class

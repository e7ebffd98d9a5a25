' Lets a user choose a date range, list the competitions that have calendar entries in that range,
' tick competitions to load their matches into a second grid, assign people from a combo to match
' roles by clicking cells, and save those assignments. Load builds the competition grid columns
' and default dates, then Inicializar_Formulario adapts the controls to the shared iProcedencia
' value. btnBuscar fills dgvCom grouped by sport, and each tick in dgvCom runs Sacar_Partidos,
' which rebuilds dgvCal from every ticked competition. Cell edits in dgvCal mark rows with "X" in
' COL_CAL_MARCA. btnGrabar saves only those rows, and only once Comprobar_Partidos_Diferido finds
' no missing deferred date. The bBuscar flag keeps filter changes from reloading matches while it
' is False.
Imports ADODB
Public Class frmPlanificar_DOC_CAL_FEC

    ''' <summary>
    ''' The order of steps matters. Columns are built before any search fills dgvCom, the default
    ''' dates are computed before they are copied into the text boxes, and cb_TipoPar is filled
    ''' before Inicializar_Formulario sets its SelectedIndex.
    ''' </summary>
    Private Sub frmPlanificar_DOC_CAL_FEC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        Sacar_Competiciones_Cabeceras(dgvCom)
        Obtener_Fechas_Desde_Hasta()

        ' sFechaDesde and sFechaHasta were just set by Obtener_Fechas_Desde_Hasta, in D-M-A form
        ' with dashes.
        txtFechaDesde.Text = sFechaDesde
        txtFechaHasta.Text = sFechaHasta

        Cargar_Documentadores_Combo(cbDoc, "", False, True)

        cbPar.Items.Clear()
        ' The indice values drive cbPar_SelectedIndexChanged: 0 leaves every row visible, 1 hides
        ' rows whose COL_CAL_GSDTO is 0, and 2 hides rows whose COL_CAL_GSDTO is non-zero.
        cbPar.Items.Add(New addLista("[TODOS]", 0, 0))
        cbPar.Items.Add(New addLista("Directos", 1, 0))
        cbPar.Items.Add(New addLista("Diferidos", 2, 0))
        cbPar.SelectedIndex = 0


        cb_TipoPar.Items.Clear()
        ' The indice of the selected item (-1, 99 or 1) is passed to Sacar_Partidos_Calendario as
        ' the match-type filter.
        cb_TipoPar.Items.Add(New addLista("[TODOS]", -1, 0))
        cb_TipoPar.Items.Add(New addLista("Todos los directos", 99, 0))
        cb_TipoPar.Items.Add(New addLista("Sólo Directos 'SI GARBETO'", 1, 0))
        cb_TipoPar.SelectedIndex = 0


        Inicializar_Formulario()

    End Sub

    Public Sub Inicializar_Formulario()
        Select Case iProcedencia
            Case 2
                cb_TipoPar.SelectedIndex = 0
                lb_TipoPar.Visible = False
                cb_TipoPar.Visible = False
            Case 1
                GroupBoxDOC.Visible = False
                ' Cleared before SelectedIndex is changed, so that cb_TipoPar_SelectedIndexChanged
                ' does not call Sacar_Partidos during initialisation.
                bBuscar = False
                cb_TipoPar.SelectedIndex = 1
                lb_TipoPar.Visible = True
                cb_TipoPar.Visible = True
                ' dgvCal has columns only after Sacar_Partidos_Calendario_Cabeceras has run in a
                ' search, so reloading is re-enabled only when there is a built grid to fill.
                bBuscar = dgvCal.ColumnCount > 0
                btnGrabar.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Weekday with Monday as first day returns 1 for Monday through 7 for Sunday, so adding 7
    ''' minus it lands on the coming Sunday. On a Wednesday the 10th, iDiaSemana is 3 and the day
    ''' becomes 10 + 4 = 14. DateSerial rolls over month ends: a Friday the 30th of a 30-day month
    ''' gives day 32, which is the 2nd of the next month.
    ''' </summary>
    Public Sub Obtener_Fechas_Desde_Hasta()
        Dim iAho As Short, iMes As Short, iDia As Short, sFechaAux As String, iDiaSemana As Short
        iAho = My.Computer.Clock.LocalTime.Year
        iMes = My.Computer.Clock.LocalTime.Month
        iDia = My.Computer.Clock.LocalTime.Day
        iDiaSemana = Weekday(Date.Today, FirstDayOfWeek.Monday)
        sFechaAux = DateSerial(iAho, iMes, iDia + (7 - iDiaSemana))

        ' The dates are turned into strings with the current culture's short date format, and "/"
        ' is swapped for "-" to match the D-M-A dash format that Fecha_Correcta checks in
        ' btnBuscar_Click.
        sFechaDesde = Replace(Date.Today, "/", "-")
        sFechaHasta = Replace(sFechaAux, "/", "-")
    End Sub

    ''' <summary>
    ''' Validates both dates and their order, then lists the competitions that have calendar rows in
    ''' the range. The query is ordered by sport, so the loop can insert a sport header row whenever
    ''' the sport id changes. Finally it rebuilds the dgvCal headers and enables bBuscar.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click

        ' txtCom counts the ticked competitions, and the grid is about to be refilled with every
        ' row unticked.
        txtCom.Text = "0"


        If Fecha_Correcta(False, "FECHA DESDE", txtFechaDesde.Text, "DMA", 10, "-", True) = False Then Exit Sub
        If Fecha_Correcta(False, "FECHA HASTA", txtFechaHasta.Text, "DMA", 10, "-", True) = False Then Exit Sub
        ' Both dates are converted to year-month-day form and compared as strings.
        If Formatear_Fechas(txtFechaDesde.Text, "D-M-A", "AMD") > Formatear_Fechas(txtFechaHasta.Text, "D-M-A", "AMD") Then
            MsgBox("FECHA DESDE MAYOR QUE FECHA HASTA ", vbCritical)
            Exit Sub
        End If

        sql = "SELECT DISTINCT COM.idCompe, COM.nbCompe, COM.idDeporte "
        sql = sql + " FROM Calendario CAL"
        sql = sql + " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sql = sql + " WHERE Fecha BETWEEN '" + Formatear_Fechas(txtFechaDesde.Text, "D-M-A", "AMD") + "'"
        sql = sql + "                 AND '" + Formatear_Fechas(txtFechaHasta.Text, "D-M-A", "AMD") + "'"
        sql = sql + "                 AND opcAgencia IN(0,2,10)"

        sql = sql + "                 AND opcResultados <> 0"

        sql = sql + " ORDER BY COM.idDeporte, nbCompe"
        rsInfo = New ADODB.Recordset
        rsInfo.Open(sql, bdMySQL)

        dgvCom.Rows.Clear()

        ' Starting at 0 makes the first record get a header row, as long as no sport has id 0.
        Dim iIdDeporte As Short = 0

        Do While Not rsInfo.EOF

            ' Header rows leave column 1 blank, and dgvCom_CellClick uses that blank to ignore
            ' clicks on them. For sports 1, 1, 3 the grid reads: header 1, competition,
            ' competition, header 3, competition.
            If iIdDeporte <> rsInfo.Fields("idDeporte").Value Then
                ' inserto el deporte
                dgvCom.Rows.Add()
                dgvCom.Item(1, dgvCom.RowCount - 1).Value = ""
                dgvCom.Item(2, dgvCom.RowCount - 1).Value = Array_Deportes(rsInfo.Fields("idDeporte").Value).sDes
                dgvCom.Item(3, dgvCom.RowCount - 1).Value = ""
                dgvCom.Rows(dgvCom.RowCount - 1).DefaultCellStyle.BackColor = Color.SkyBlue
            End If

            ' Column 1 holds idCompe, which Sacar_Partidos reads back for every ticked row.
            dgvCom.Rows.Add()
            dgvCom.Item(1, dgvCom.RowCount - 1).Value = rsInfo.Fields("idCompe").Value
            dgvCom.Item(2, dgvCom.RowCount - 1).Value = rsInfo.Fields("nbCompe").Value
            dgvCom.Item(3, dgvCom.RowCount - 1).Value = rsInfo.Fields("idDeporte").Value

            iIdDeporte = rsInfo.Fields("idDeporte").Value
            rsInfo.MoveNext()
        Loop
        rsInfo.Close()
        rsInfo = Nothing

        ' If the matches group currently covers the competitions group (same Left), it is toggled
        ' back so that the new competition list is visible.
        If GroupPAR.Left = GroupCOM.Left Then Maximizar_Minimizar_GroupBox()

        Sacar_Partidos_Calendario_Cabeceras(dgvCal)

        Select Case iProcedencia
            Case 2
                'de momento del documentador no hay nada

            Case 1
                ' In case 1, every column is hidden and then a fixed set of column indexes is
                ' shown again.
                For i As Short = 0 To dgvCal.ColumnCount - 1
                    dgvCal.Columns(i).Visible = False
                Next
                dgvCal.Columns(0).Visible = True
                dgvCal.Columns(2).Visible = True
                dgvCal.Columns(3).Visible = True
                dgvCal.Columns(4).Visible = True
                dgvCal.Columns(6).Visible = True
                dgvCal.Columns(25).Visible = True
                dgvCal.Columns(41).Visible = True
        End Select
        bBuscar = True



    End Sub


    ''' <summary>
    ''' Builds four columns: a checkbox in 0, then text columns for id, description and sport id.
    ''' VB's l_Columnas_Com(3) has four elements, indexes 0 to 3. The grid is read-only, so ticks
    ''' are toggled in code by dgvCom_CellClick.
    ''' </summary>
    Public Sub Sacar_Competiciones_Cabeceras(ByVal dataGrid As DataGridView)
        Dim l_Columnas_Com(3) As DataGridViewColumn

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False

        dataGrid.ReadOnly = True
        For i As Short = 0 To l_Columnas_Com.Length - 1
            Select Case i
                Case 0 : l_Columnas_Com(i) = New DataGridViewCheckBoxColumn
                Case Else : l_Columnas_Com(i) = New DataGridViewTextBoxColumn
            End Select
            l_Columnas_Com(i).Name = "c" & Trim(CStr(i))
            l_Columnas_Com(i).Width = 200
        Next
        dataGrid.Columns.AddRange(l_Columnas_Com)

        dataGrid.Columns(1).HeaderText = "Código"
        dataGrid.Columns(2).HeaderText = "Descripcion"
        dataGrid.Columns(3).HeaderText = "idDeporte"

        dataGrid.Columns(0).Width = 20
        dataGrid.Columns(1).Width = 70

        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    ''' <summary>
    ''' Handles only column 0 of rows with a non-blank id, which skips the sport header rows. It
    ''' flips the checkbox in code, adjusts the ticked count in txtCom and then reloads or clears
    ''' the matches. Example: with two ticked, unticking one leaves txtCom at 1, and the remaining
    ''' competition is reloaded.
    ''' </summary>
    Private Sub dgvCom_CellClick(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles dgvCom.CellClick


        Dim Fila As Short = e.RowIndex
        Dim Columna As Short = e.ColumnIndex

        If Fila < 0 Then Exit Sub

        Select Case Columna
            Case 0
                If Trim(dgvCom.Item(1, Fila).Value) <> "" Then
                    dgvCom.Item(Columna, Fila).Value = Not (dgvCom.Item(Columna, Fila).Value)
                    Me.Refresh()

                    Select Case dgvCom.Item(Columna, Fila).Value
                        Case True : txtCom.Text = Trim(CStr(CShort(txtCom.Text) + 1))
                        Case False : txtCom.Text = Trim(CStr(CShort(txtCom.Text) - 1))
                    End Select

                    ' Sacar_Partidos rescans every row, so one click reloads all ticked
                    ' competitions, not just the one clicked.
                    If CShort(txtCom.Text) > 0 Then Sacar_Partidos() Else dgvCal.Rows.Clear()

                End If
        End Select
    End Sub

    Private Sub dgvCom_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellContentClick

    End Sub

    ''' <summary>
    ''' Rebuilds dgvCal from scratch, with the grid disabled and a wait cursor shown. For each
    ''' ticked competition it copies that competition's fields into shared globals, which
    ''' Inicializar_Param_Cal and Sacar_Partidos_Calendario read, so they must be set before those
    ''' calls. It then appends that competition's matches. Afterwards all rows are sorted together
    ''' and counted into txtPar.
    ''' </summary>
    Public Sub Sacar_Partidos()

        dgvCal.Enabled = False
        Cursor = Cursors.WaitCursor

        dgvCal.Rows.Clear()

        For i As Short = 0 To dgvCom.RowCount - 1
            ' Only competition rows can be ticked, because clicks on header rows are ignored.
            If dgvCom.Item(0, i).Value = True Then
                'leo la competición
                sql = "SELECT * FROM Competiciones"
                sql = sql + " WHERE idCompe = " & CLng(Trim(dgvCom.Item(1, i).Value))
                rsInfo = New ADODB.Recordset
                rsInfo.Open(sql, bdMySQL)
                If Not rsInfo.EOF Then
                    iTipoCompe = rsInfo.Fields("idTipoCompe").Value
                    iTipoEquipos = rsInfo.Fields("idTipoEquipo").Value
                    iJornadasCompe = rsInfo.Fields("NJornadas").Value
                    iDivisionCompe = rsInfo.Fields("Division").Value
                    iTipoGestion = rsInfo.Fields("opcAgencia").Value

                    iCompe_ACTIVA = rsInfo.Fields("idCompe").Value
                    ' Zero-padded to five digits, for example 42 becomes "00042".
                    sCompe_ACTIVA = String.Format("{0:00000}", rsInfo.Fields("idCompe").Value)
                    idDeporte = rsInfo.Fields("idDeporte").Value

                    Inicializar_Param_Cal()

                    ' The form's date range is applied to paramCAL after Inicializar_Param_Cal has
                    ' run.
                    paramCAL.sFecDesde = txtFechaDesde.Text
                    paramCAL.sFecHasta = txtFechaHasta.Text

                    Sacar_Partidos_Calendario(dgvCal, cb_TipoPar.SelectedItem.indice)

                End If

                rsInfo.Close()
                rsInfo = Nothing
            End If
        Next

        ' Sorting after the loop merges the matches of several competitions into one ordering by
        ' column 40.
        dgvCal.Sort(dgvCal.Columns(40), System.ComponentModel.ListSortDirection.Ascending)

        txtPar.Text = Trim(dgvCal.RowCount)

        Cursor = Cursors.Default
        dgvCal.Enabled = True

    End Sub


    Private Sub btnMaxi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaxi.Click
        Maximizar_Minimizar_GroupBox()
    End Sub

    ''' <summary>
    ''' Toggles the matches group between two layouts: beside the competitions group, or across the
    ''' whole form. Example: with GroupCOM.Left 10, Width 300 and a form 1200 wide, the beside
    ''' layout gives Left 320 and Width 870, and the full layout gives Left 10 and Width 1180.
    ''' dgvCal is then resized to keep equal side margins inside the group.
    ''' </summary>
    Public Sub Maximizar_Minimizar_GroupBox()

        If GroupPAR.Left = GroupCOM.Left Then
            GroupPAR.Left = GroupCOM.Left + GroupCOM.Width + GroupCOM.Left
            GroupPAR.Width = Me.Width - GroupPAR.Left - GroupCOM.Left

        Else
            GroupPAR.Left = GroupCOM.Left
            GroupPAR.Width = Me.Width - (GroupCOM.Left * 2)
        End If
        dgvCal.Width = GroupPAR.Width - (dgvCal.Left * 2)
    End Sub

    ''' <summary>
    ''' iRowPartido records the clicked row for shared use. Column 16 opens the planning dialog.
    ''' Columns 7 to 12 copy the cbDoc selection into a role: indice2 goes into the name column and
    ''' indice into the id column. Column 5 sets the deferred date. Every edit marks the row "X" so
    ''' that btnGrabar saves it.
    ''' </summary>
    Private Sub dgvCal_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCal.CellClick

        Dim Fila As Short = e.RowIndex
        Dim Columna As Short = e.ColumnIndex


        If Fila < 0 Then Exit Sub

        iRowPartido = Fila
        Select Case Columna

            Case 16
                ' Preparar_Formulario_Planificacion_Doc is called with 1 before the modal dialog
                ' and with 2 after it closes, and frmPla_DOC is released in between.
                Preparar_Formulario_Planificacion_Doc(dgvCal, 1)
                frmPla_DOC = New frmPlanificar_DOC_DOC
                frmPla_DOC.ShowDialog()
                frmPla_DOC = Nothing
                Preparar_Formulario_Planificacion_Doc(dgvCal, 2)
            Case 7
                If cbDoc.SelectedIndex >= 0 Then
                    dgvCal.Item(COL_CAL_DOC1, Fila).Value = cbDoc.SelectedItem.indice2
                    dgvCal.Item(COL_CAL_IDDOC1, Fila).Value = cbDoc.SelectedItem.indice
                    dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                End If
            Case 8
                If cbDoc.SelectedIndex >= 0 Then
                    dgvCal.Item(COL_CAL_DOC2, Fila).Value = cbDoc.SelectedItem.indice2
                    dgvCal.Item(COL_CAL_IDDOC2, Fila).Value = cbDoc.SelectedItem.indice
                    dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                End If
            Case 10
                If cbDoc.SelectedIndex >= 0 Then
                    dgvCal.Item(COL_CAL_POSTC, Fila).Value = cbDoc.SelectedItem.indice2
                    dgvCal.Item(COL_CAL_IDPOSTC, Fila).Value = cbDoc.SelectedItem.indice
                    dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                End If
            Case 9
                If cbDoc.SelectedIndex >= 0 Then
                    dgvCal.Item(COL_CAL_MAN, Fila).Value = cbDoc.SelectedItem.indice2
                    dgvCal.Item(COL_CAL_IDMAN, Fila).Value = cbDoc.SelectedItem.indice
                    dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                End If
            Case 11
                If cbDoc.SelectedIndex >= 0 Then
                    dgvCal.Item(COL_CAL_POSTL, Fila).Value = cbDoc.SelectedItem.indice2
                    dgvCal.Item(COL_CAL_IDPOSTL, Fila).Value = cbDoc.SelectedItem.indice
                    dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                End If
            Case 12
                If cbDoc.SelectedIndex >= 0 Then
                    dgvCal.Item(COL_CAL_FNAR, Fila).Value = cbDoc.SelectedItem.indice2
                    dgvCal.Item(COL_CAL_IDFNAR, Fila).Value = cbDoc.SelectedItem.indice
                    dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                End If
            Case 5
                ' Per the cbPar filter, COL_CAL_GSDTO 0 marks the "Diferidos" rows. Only those
                ' rows accept a deferred date, and the others get a warning.
                If dgvCal.Item(COL_CAL_GSDTO, Fila).Value = 0 Then
                    If Trim(txtFechaDiferido.Text) <> "" Then
                        dgvCal.Item(COL_CAL_FECDIF, Fila).Value = txtFechaDiferido.Text
                        dgvCal.Item(COL_CAL_MARCA, Fila).Value = "X"
                    Else
                        MsgBox("DEBE DE ELEGIR UNA FECHA", vbExclamation)
                        txtFechaDiferido.Focus()
                    End If
                Else
                    MsgBox("ESTE PARTIDO ES EN DIRECTO. NO PUEDE INTRODUCIR FECHAS DE DIFERIDO", vbExclamation)
                End If
        End Select

    End Sub

    Private Sub dgvCal_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCal.CellContentClick

    End Sub

    ''' <summary>
    ''' iTipoCal tells MonthCalendar1_DateSelected which box gets the chosen date: 1 desde, 2 hasta,
    ''' 3 diferido. Clicking the same button again hides the calendar.
    ''' </summary>
    Private Sub btnCal_Desde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal_Desde.Click
        iTipoCal = 1
        MonthCalendar1.Left = txtFechaDesde.Left
        MonthCalendar1.Top = GroupBox1.Top + GroupBox1.Height
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False Else MonthCalendar1.Visible = True : MonthCalendar1.BringToFront()
    End Sub

    Private Sub btnCal_Hasta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal_Hasta.Click
        iTipoCal = 2
        MonthCalendar1.Left = txtFechaHasta.Left
        MonthCalendar1.Top = GroupBox1.Top + GroupBox1.Height
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False Else MonthCalendar1.Visible = True : MonthCalendar1.BringToFront()
    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged

    End Sub

    ''' <summary>
    ''' SelectionStart is reformatted from D/M/A to D-M-A and routed by iTipoCal. The calendar is
    ''' then hidden until a button shows it again.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected

        Dim FecAux As String

        FecAux = Formatear_Fechas(MonthCalendar1.SelectionStart, "D/M/A", "D-M-A")

        Select Case iTipoCal
            Case 1 : txtFechaDesde.Text = FecAux
            Case 2 : txtFechaHasta.Text = FecAux
            Case 3 : txtFechaDiferido.Text = FecAux
        End Select
        MonthCalendar1.Visible = False


    End Sub

    ''' <summary>
    ''' Every row is first made visible again, so switching filters undoes the previous hiding.
    ''' Indice 0 then leaves all rows shown.
    ''' </summary>
    Private Sub cbPar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPar.SelectedIndexChanged
        For i As Short = 0 To dgvCal.RowCount - 1
            dgvCal.Rows(i).Visible = True
            Select Case cbPar.SelectedItem.indice
                Case 1 ' directo
                    ' oculto los que no sean directos
                    If dgvCal.Item(COL_CAL_GSDTO, i).Value = 0 Then
                        dgvCal.Rows(i).Visible = False
                    End If
                Case 2 ' diferido
                    ' oculto los que no sean diferidos
                    If dgvCal.Item(COL_CAL_GSDTO, i).Value <> 0 Then
                        dgvCal.Rows(i).Visible = False
                    End If
            End Select

        Next
    End Sub

    Private Sub cbDoc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDoc.SelectedIndexChanged
    End Sub

    Private Sub btnCal_Diferido_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal_Diferido.Click
        iTipoCal = 3
        ' txtFechaDiferido and btnCal_Diferido sit inside GroupPAR, so GroupPAR's offsets are
        ' added. This aligns the calendar's right edge with the button's right edge and places it
        ' just below the text box.
        MonthCalendar1.Left = GroupPAR.Left + btnCal_Diferido.Left + btnCal_Diferido.Width - MonthCalendar1.Width
        MonthCalendar1.Top = GroupPAR.Top + txtFechaDiferido.Top + txtFechaDiferido.Height
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False Else MonthCalendar1.Visible = True : MonthCalendar1.BringToFront()

    End Sub

    ''' <summary>
    ''' Stops if any deferred match with assigned staff has no deferred date. Otherwise, for each
    ''' row marked "X", it deletes that match's planning records and inserts one record per assigned
    ''' role. The mark is then cleared, so saving again skips rows that have not been edited since.
    ''' </summary>
    Private Sub btnGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrabar.Click

        Dim rsDoc As Recordset

        ' compruebo que todos los partidos en diferido tengan fecha para irse:
        If Comprobar_Partidos_Diferido() Then
            MsgBox("EXISTEN PARTIOS PLANIFICADOS, PERO SIN FECHA", vbExclamation)
            Exit Sub
        End If

        For i As Short = 0 To dgvCal.RowCount - 1
            If dgvCal.Item(COL_CAL_MARCA, i).Value = "X" Then
                Mover_Documetador_a_Array(i)

                ' borro los partidos planificados:
                sql = "DELETE  FROM Documentadores_Planificacion"
                ' Deleting first makes a save replace the match's whole set of records. A role
                ' cleared to id 0 gets no new record, so it disappears from the table.
                sql = sql + " WHERE idCompe    = " & CLng(Trim(dgvCal.Item(COL_CAL_IDCOM, i).Value))
                sql = sql + "   AND idCal      = " & CLng(Trim(dgvCal.Item(COL_CAL_IDCAL, i).Value))
                bdMySQL.Execute(sql)

                '  y grabo los nuevos
                sql = "SELECT * FROM Documentadores_Planificacion"
                sql = sql + " WHERE idCompe    = " & CLng(Trim(dgvCal.Item(COL_CAL_IDCOM, i).Value))
                sql = sql + "   AND idCal      = " & CLng(Trim(dgvCal.Item(COL_CAL_IDCAL, i).Value))
                rsDoc = New ADODB.Recordset
                ' A dynamic cursor with optimistic locking is used so that AddNew and Update can
                ' write through this recordset.
                rsDoc.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' The slot index k is stored as idTipoPlan, following the order filled by
                ' Mover_Documetador_a_Array: 1 DOC1, 2 DOC2, 3 MAN, 4 POSTC, 5 POSTL, 6 FNAR. Slot
                ' 0 is never used.
                For k As Short = 1 To array_idDoc_partido.Length - 1
                    If array_idDoc_partido(k) <> 0 Then
                        rsDoc.AddNew()

                        rsDoc.Fields("idTipoPlan").Value = k
                        rsDoc.Fields("idCompe").Value = Trim(dgvCal.Item(COL_CAL_IDCOM, i).Value)
                        rsDoc.Fields("idCal").Value = Trim(dgvCal.Item(COL_CAL_IDCAL, i).Value)
                        rsDoc.Fields("idDoc").Value = array_idDoc_partido(k)
                        rsDoc.Fields("idDeporte").Value = Trim(dgvCal.Item(COL_CAL_IDDEP, i).Value)

                        rsDoc.Fields("Fecha").Value = Formatear_Fechas(Trim(dgvCal.Item(COL_CAL_FEC, i).Value), "D-M-A", "AMD")
                        rsDoc.Fields("EquipoLoc").Value = Trim(dgvCal.Item(COL_CAL_LOC, i).Value)
                        rsDoc.Fields("EquipoVis").Value = Trim(dgvCal.Item(COL_CAL_VIS, i).Value)

                        ' Rows with a non-zero COL_CAL_GSDTO always take FechaDoc from the match
                        ' date in COL_CAL_FEC.
                        Select Case Trim(dgvCal.Item(COL_CAL_GSDTO, i).Value)
                            Case "0"
                                If Trim(dgvCal.Item(COL_CAL_FEC, i).Value) <> "" Then
                                    rsDoc.Fields("FechaDoc").Value = Formatear_Fechas(Trim(dgvCal.Item(COL_CAL_FECDIF, i).Value), "D-M-A", "AMD")
                                Else
                                    rsDoc.Fields("FechaDoc").Value = Formatear_Fechas(Trim(dgvCal.Item(COL_CAL_FEC, i).Value), "D-M-A", "AMD")
                                End If
                            Case Else : rsDoc.Fields("FechaDoc").Value = Formatear_Fechas(Trim(dgvCal.Item(COL_CAL_FEC, i).Value), "D-M-A", "AMD")
                        End Select

                        rsDoc.Update()
                    End If
                Next

                dgvCal.Item(COL_CAL_MARCA, i).Value = ""
                rsDoc.Close()
                rsDoc = Nothing

            End If
        Next

        MsgBox("PARTIDOS ACTUALIZADOS", vbInformation)

    End Sub

    ''' <summary>
    ''' Fills the shared arrays array_idDoc_partido and array_nbDoc_partido for one dgvCal row.
    ''' Every slot from 1 up is reset first, so roles left over from the previous row never carry
    ''' through. An id column holding "0" means the role has no person assigned. Callers must use
    ''' the arrays before the next call overwrites them.
    ''' </summary>
    Public Sub Mover_Documetador_a_Array(ByVal iRow As Short)

        For i As Short = 1 To array_idDoc_partido.Length - 1
            array_nbDoc_partido(i) = ""
            array_idDoc_partido(i) = 0
        Next

        ' MAIN, ANCHOR, PR1, PR2, RESERVA, EXTRA, DIRECTOR

        If dgvCal.Item(COL_CAL_IDDOC1, iRow).Value <> "0" Then array_nbDoc_partido(1) = dgvCal.Item(COL_CAL_DOC1, iRow).Value : array_idDoc_partido(1) = dgvCal.Item(COL_CAL_IDDOC1, iRow).Value
        If dgvCal.Item(COL_CAL_IDDOC2, iRow).Value <> "0" Then array_nbDoc_partido(2) = dgvCal.Item(COL_CAL_DOC2, iRow).Value : array_idDoc_partido(2) = dgvCal.Item(COL_CAL_IDDOC2, iRow).Value
        If dgvCal.Item(COL_CAL_IDMAN, iRow).Value <> "0" Then array_nbDoc_partido(3) = dgvCal.Item(COL_CAL_MAN, iRow).Value : array_idDoc_partido(3) = dgvCal.Item(COL_CAL_IDMAN, iRow).Value
        If dgvCal.Item(COL_CAL_IDPOSTC, iRow).Value <> "0" Then array_nbDoc_partido(4) = dgvCal.Item(COL_CAL_POSTC, iRow).Value : array_idDoc_partido(4) = dgvCal.Item(COL_CAL_IDPOSTC, iRow).Value
        If dgvCal.Item(COL_CAL_IDPOSTL, iRow).Value <> "0" Then array_nbDoc_partido(5) = dgvCal.Item(COL_CAL_POSTL, iRow).Value : array_idDoc_partido(5) = dgvCal.Item(COL_CAL_IDPOSTL, iRow).Value
        If dgvCal.Item(COL_CAL_IDFNAR, iRow).Value <> "0" Then array_nbDoc_partido(6) = dgvCal.Item(COL_CAL_FNAR, iRow).Value : array_idDoc_partido(6) = dgvCal.Item(COL_CAL_IDFNAR, iRow).Value

    End Sub

    ''' <summary>
    ''' Returns True if any deferred row (COL_CAL_GSDTO "0") with at least one assigned role lacks a
    ''' deferred date. It checks every row instead of stopping at the first failure, so all missing
    ''' dates are highlighted in red, and colours from earlier checks are reset to white and black
    ''' first. The shared document arrays are overwritten as a side effect.
    ''' </summary>
    Public Function Comprobar_Partidos_Diferido() As Boolean
        Dim bSonDoc As Boolean, bError As Boolean = False
        For i As Short = 0 To dgvCal.RowCount - 1
            dgvCal.Item(COL_CAL_FECDIF, i).Style.BackColor = Color.White
            dgvCal.Item(COL_CAL_FECDIF, i).Style.ForeColor = Color.Black
            Select Case Trim(dgvCal.Item(COL_CAL_GSDTO, i).Value)
                Case "0"
                    bSonDoc = False

                    ' primero miro si hay documentación
                    Mover_Documetador_a_Array(i)
                    For k As Short = 1 To array_idDoc_partido.Length - 1
                        If array_idDoc_partido(k) <> 0 Then
                            bSonDoc = True
                            Exit For
                        End If
                    Next

                    If bSonDoc Then
                        ' si hay documentasción compruebo si hay fecha:
                        If Trim(dgvCal.Item(COL_CAL_FECDIF, i).Value) = "" Then
                            bError = True
                            dgvCal.Item(COL_CAL_FECDIF, i).Style.BackColor = Color.Red
                            dgvCal.Item(COL_CAL_FECDIF, i).Style.ForeColor = Color.White
                        End If
                    End If
            End Select

        Next
        Return bError
    End Function

    ''' <summary>
    ''' Has no Handles clause. When run, it reloads the matches only once bBuscar is set.
    ''' </summary>
    Private Sub chkDto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bBuscar Then Sacar_Partidos()
    End Sub

    ''' <summary>
    ''' Changing the match-type filter reloads every ticked competition, because the filter is
    ''' applied inside Sacar_Partidos_Calendario rather than by hiding rows.
    ''' </summary>
    Private Sub cb_TipoPar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_TipoPar.SelectedIndexChanged
        If bBuscar Then Sacar_Partidos()
    End Sub
End Class

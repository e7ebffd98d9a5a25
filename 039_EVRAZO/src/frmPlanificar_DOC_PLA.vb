''' <summary>
''' Builds a per-person planning report from Documentadores and Documentadores_Planificacion over a
''' date range, either as a summary with one row per sport and counts per plan type, or as a detail
''' list with one row per planned match. Load fills the combos and sets the range to the current
''' month. The search button checks both combos and calls one of two report routines. Each report
''' routine first rebuilds the grid's columns through its own header routine, then runs an outer
''' query over Documentadores and, for each row, an inner planning query. The two calendar buttons
''' set iTipoCal, which tells DateChanged which date box to fill.
''' </summary>
Public Class frmPlanificar_DOC_PLA

    Private Sub frmPlanificar_DOC_PLA_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim dFecha As Date
        dFecha = Now

        Cargar_Documentadores_Combo(cbDoc, "", True, False)
        cbDoc.SelectedIndex = 0
        cbTipo.Items.Clear()
        ' The indice values 1 and 2 are the ones btnBuscar_Click switches on to choose the summary
        ' or the detailed report.
        cbTipo.Items.Add(New addLista("Resumida", 1, 0))
        cbTipo.Items.Add(New addLista("Detallada", 2, 0))
        cbTipo.SelectedIndex = 0

        ' Day 0 of the next month rolls back to the last day of the current month, so in a
        ' leap-year February the range ends on day 29. Month 13 in December rolls over into
        ' January of the next year.
        txtFechaDesde.Text = DateSerial(Year(dFecha), Month(dFecha), 1)
        txtFechaHasta.Text = DateSerial(Year(dFecha), Month(dFecha) + 1, 0)
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        If cbTipo.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR EL TIPO RESUMIDA / DETALLADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cbDoc.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR UN DOCUMENTADOR o TODOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Any indice other than 1 or 2 falls through, and no report runs.
        Select Case cbTipo.SelectedItem.indice
            Case 1
                Call Sacar_Informe_Documentadores_Resumido()
            Case 2
                Call Sacar_Informe_Documentadores_Detallado()
        End Select
    End Sub

    ''' <summary>
    ''' Doubles backslashes and single quotes so the value stays inside a quoted MySQL literal; for
    ''' example O'Neil becomes O''Neil. Nothing returns an empty string.
    ''' </summary>
    Private Function Texto_SQL(ByVal sTexto As String) As String
        If sTexto Is Nothing Then Return ""
        Return sTexto.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Adds one grid row per planning record, grouped by person in nbDoc order and by sport within
    ''' each person.
    ''' </summary>
    Sub Sacar_Informe_Documentadores_Detallado()

        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim iPar(6) As Integer
        Dim i As Short
        Dim sDoc As String

        'BUCLE SACAMOS LOS DEPORTES Y CONTADORES DE PARTIDOS
        Sacar_Informe_Documentadores_Detallado_Cabeceras(dgvPla)

        sql = "SELECT * FROM Documentadores "
        ' If the selected indice is 0 or less, no WHERE clause is added and every person in
        ' Documentadores is reported.
        If cbDoc.SelectedItem.indice > 0 Then
            sql = sql & " WHERE idDoc = " & Trim(cbDoc.SelectedItem.indice)
        End If
        sql = sql & " ORDER BY nbDoc"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Do While Not rs.EOF

            sql = "SELECT * FROM Documentadores_Planificacion"
            ' The D-M-A text from the date boxes is reformatted to AMD for comparison with
            ' FechaDoc. BETWEEN includes both end dates.
            sql = sql & " WHERE FechaDoc BETWEEN '" & Texto_SQL(Formatear_Fechas(txtFechaDesde.Text, "D-M-A", "AMD")) & "'"
            sql = sql & "                    AND '" & Texto_SQL(Formatear_Fechas(txtFechaHasta.Text, "D-M-A", "AMD")) & "'"
            ' The query is filtered by the outer row's idDoc, so one planning query runs for each
            ' person.
            sql = sql & "   AND idDoc = " & Trim(rs("idDoc").Value)
            sql = sql & " ORDER BY idDeporte"


            rs1 = New ADODB.Recordset
            rs1.Open(sql, bdMySQL)

            i = 0
            sDoc = ""
            Do While Not rs1.EOF

                dgvPla.Rows.Add()
                ' sDoc is still empty only for the person's first row, so the name appears once at
                ' the top of that person's block.
                If sDoc = "" Then dgvPla(0, dgvPla.RowCount - 1).Value = Trim(rs("nbDoc").Value)
                dgvPla(1, dgvPla.RowCount - 1).Value = Trim(Array_Deportes(rs1("idDeporte").Value).sSig)
                dgvPla(2, dgvPla.RowCount - 1).Value = Formatear_Fechas(rs1("FechaDoc").Value, "AMD", "D-M-A")
                dgvPla(4, dgvPla.RowCount - 1).Value = Trim(rs1("EquipoLoc").Value)
                dgvPla(5, dgvPla.RowCount - 1).Value = Trim(rs1("EquipoVis").Value)
                ' Types 1 and 2 are both shown as Analista. Any other value leaves the Función
                ' column empty.
                Select Case rs1("idTipoPlan").Value
                    Case 1, 2
                        dgvPla(3, dgvPla.RowCount - 1).Value = "Analista"
                    Case 3
                        dgvPla(3, dgvPla.RowCount - 1).Value = "Manager"
                    Case 4
                        dgvPla(3, dgvPla.RowCount - 1).Value = "Post Match Completo"
                    Case 5
                        dgvPla(3, dgvPla.RowCount - 1).Value = "Post Match Light"
                    Case 6
                        dgvPla(3, dgvPla.RowCount - 1).Value = "Fútbol Narrado"

                End Select
                i = rs1("idDeporte").Value : sDoc = Trim(rs("nbDoc").Value)
                rs1.MoveNext()
            Loop
            rs1.Close() : rs1 = Nothing

            rs.MoveNext()
        Loop
        rs.Close() : rs = Nothing

    End Sub

    ''' <summary>
    ''' Adds one row per person and sport, counting records per plan type in iPar. A sport's counts
    ''' are written into its row when the next sport starts, and after the loop for the last one.
    ''' This relies on ORDER BY idDeporte keeping each sport's records together.
    ''' </summary>
    Sub Sacar_Informe_Documentadores_Resumido()

        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim iPar(6) As Integer
        Dim i, iEse As Short
        Dim sDoc As String

        'BUCLE SACAMOS LOS DEPORTES Y CONTADORES DE PARTIDOS
        Sacar_Informe_Documentadores_Resumido_Cabeceras(dgvPla)

        sql = "SELECT * FROM Documentadores "
        If cbDoc.SelectedItem.indice > 0 Then
            sql = sql & " WHERE idDoc = " & Trim(cbDoc.SelectedItem.indice)
        End If
        sql = sql & " ORDER BY nbDoc"


        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Do While Not rs.EOF
            sql = "SELECT * FROM Documentadores_Planificacion"
            sql = sql & " WHERE FechaDoc BETWEEN '" & Texto_SQL(Formatear_Fechas(txtFechaDesde.Text, "D-M-A", "AMD")) & "'"
            sql = sql & "                    AND '" & Texto_SQL(Formatear_Fechas(txtFechaHasta.Text, "D-M-A", "AMD")) & "'"
            sql = sql & "   AND idDoc = " & Trim(rs("idDoc").Value)
            sql = sql & " ORDER BY idDeporte"

            rs1 = New ADODB.Recordset
            rs1.Open(sql, bdMySQL)

            i = 0
            sDoc = ""
            Do While Not rs1.EOF

                ' i holds the previous record's idDeporte. A value of 0 means no row has been
                ' started yet for this person.
                If i <> rs1("idDeporte").Value Then
                    If i <> 0 Then
                        iEse = 1
                        ' Writes the counts into grid columns 2 to 6 and skips slot 2, which is
                        ' folded into slot 1. So x=1 goes to Analista, 3 to Manager, 4 to Post
                        ' Match Completo, 5 to Post Match Light and 6 to Fútbol Narrado. A zero
                        ' count is shown as "-".
                        For x As Short = 1 To 6
                            Select Case x
                                Case 2
                                Case Else
                                    iEse = iEse + 1
                                    dgvPla(iEse, dgvPla.RowCount - 1).Value = "-"
                                    If iPar(x) <> 0 Then dgvPla(iEse, dgvPla.RowCount - 1).Value = iPar(x)
                            End Select
                        Next
                    End If
                    ' Counts restart for the new sport after the previous sport's counts have been
                    ' written.
                    For x As Short = 1 To 6
                        iPar(x) = 0
                    Next

                    dgvPla.Rows.Add()
                    If sDoc = "" Then
                        dgvPla(0, dgvPla.RowCount - 1).Value = Trim(rs("nbDoc").Value)
                        sDoc = Trim(rs("nbDoc").Value)
                    End If

                    dgvPla(1, dgvPla.RowCount - 1).Value = Trim(Array_Deportes(rs1("idDeporte").Value).sSig)

                End If

                ' Type 2 is counted together with type 1 under Analista; every other idTipoPlan
                ' indexes iPar directly. For example, types 1, 2, 2, 3 give Analista 3, Manager 1,
                ' and "-" in the other columns.
                Select Case rs1("idTipoPlan").Value
                    Case 2
                        iPar(1) = iPar(1) + 1
                    Case Else
                        iPar(rs1("idTipoPlan").Value) = iPar(rs1("idTipoPlan").Value) + 1
                End Select
                i = rs1("idDeporte").Value
                rs1.MoveNext()
            Loop

            ' This flushes the counts of the last sport. If the person had no records in the
            ' range, i stays 0 and no row is added for them.
            If i <> 0 Then
                iEse = 1
                For x As Short = 1 To 6
                    Select Case x
                        Case 2
                        Case Else
                            iEse = iEse + 1
                            dgvPla(iEse, dgvPla.RowCount - 1).Value = "-"
                            If iPar(x) <> 0 Then dgvPla(iEse, dgvPla.RowCount - 1).Value = iPar(x)

                    End Select
                Next
            End If


            rs1.Close() : rs1 = Nothing

            rs.MoveNext()
        Loop
        rs.Close() : rs = Nothing

    End Sub

    ''' <summary>
    ''' Only shows a message box.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        MsgBox("FIN")
    End Sub

    ''' <summary>
    ''' Replaces the grid's columns with 71 text columns named c0 to c70. Titles are set on columns
    ''' 0 to 6 to match the summary layout, and every column is read-only and centred except the
    ''' name column.
    ''' </summary>
    Sub Sacar_Informe_Documentadores_Resumido_Cabeceras(ByVal dataGrid As DataGridView)

        Dim i, x As Short
        Dim columna(70) As DataGridViewColumn

        'BUCLE BORRADO DE COLUMNAS EN EL DATAGRID
        If dataGrid.ColumnCount > 0 Then
            ' The For bound is evaluated once, so each original column c0 to cN is removed by name
            ' even though the collection shrinks. This assumes the existing columns were created
            ' by these header routines with those names.
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(i))
            Next
        End If

        'TRATAMIENTO DEL DATAGRID DE PARTIDOS PREVISTOS GLOBAL
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' UBound is 70, so 71 columns are built, but the reports fill only the first few.
        For i = 0 To UBound(columna)
            columna(i) = New System.Windows.Forms.DataGridViewTextBoxColumn()
            columna(i).Name = "c" & Trim(i)
            columna(i).Width = 100
            columna(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        dataGrid.Columns.AddRange(columna)

        'BUCLE PARA ASIGNAR TITULOS
        dataGrid.Columns(0).HeaderText = ""
        dataGrid.Columns(1).HeaderText = "Deporte"
        dataGrid.Columns(2).HeaderText = "Analista"
        dataGrid.Columns(3).HeaderText = "Manager"
        dataGrid.Columns(4).HeaderText = "Post Match Completo"
        dataGrid.Columns(5).HeaderText = "Post Match Light"
        dataGrid.Columns(6).HeaderText = "Fútbol Narrado"

        dataGrid.Columns(0).Width = 200
        dataGrid.Columns(1).Width = 65
        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' Does the same rebuild as the summary header routine, but with 80-pixel left-aligned columns.
    ''' Titles cover columns 0 to 5: name, sport, date, function, home team and away team, which are
    ''' the cells the detailed report fills.
    ''' </summary>
    Sub Sacar_Informe_Documentadores_Detallado_Cabeceras(ByVal dataGrid As DataGridView)

        Dim i, x As Short
        Dim columna(70) As DataGridViewColumn

        'BUCLE BORRADO DE COLUMNAS EN EL DATAGRID
        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(i))
            Next
        End If

        'TRATAMIENTO DEL DATAGRID DE PARTIDOS PREVISTOS GLOBAL
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        For i = 0 To UBound(columna)
            columna(i) = New System.Windows.Forms.DataGridViewTextBoxColumn()
            columna(i).Name = "c" & Trim(i)
            columna(i).Width = 80
            columna(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Next
        dataGrid.Columns.AddRange(columna)

        'BUCLE PARA ASIGNAR TITULOS
        dataGrid.Columns(0).HeaderText = ""
        dataGrid.Columns(1).HeaderText = "Deporte"
        dataGrid.Columns(3).HeaderText = "Función"
        dataGrid.Columns(2).HeaderText = "Fecha"
        dataGrid.Columns(4).HeaderText = "Local"
        dataGrid.Columns(5).HeaderText = "Visitante"

        dataGrid.Columns(3).Width = 150
        dataGrid.Columns(0).Width = 200

        dataGrid.Columns(4).Width = 200
        dataGrid.Columns(5).Width = 200
        dataGrid.Columns(1).Width = 55
        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        MsgBox("no hace nada todavía. PUEDES MARCAR LAS CELDAS Y COPIARLAS EN EL EXCEL")
    End Sub

    ''' <summary>
    ''' iTipoCal = 1 tells DateChanged to write into the start date. The calendar is placed under
    ''' GroupBox1, in line with the date box, and each click toggles whether it is shown.
    ''' </summary>
    Private Sub btnCal_Desde_Click(sender As Object, e As EventArgs) Handles btnCal_Desde.Click
        iTipoCal = 1
        MonthCalendar1.Left = txtFechaDesde.Left
        MonthCalendar1.Top = GroupBox1.Top + GroupBox1.Height
        If MonthCalendar1.Visible = True Then
            MonthCalendar1.Visible = False
        Else
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' The same as the start-date button, but iTipoCal = 2 sends the chosen date to the end-date
    ''' box.
    ''' </summary>
    Private Sub btnCal_Hasta_Click(sender As Object, e As EventArgs) Handles btnCal_Hasta.Click
        iTipoCal = 2
        MonthCalendar1.Left = txtFechaHasta.Left
        MonthCalendar1.Top = GroupBox1.Top + GroupBox1.Height
        If MonthCalendar1.Visible = True Then
            MonthCalendar1.Visible = False
        Else
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Converts the selected day to D-M-A, the format the reports expect when they reformat to AMD.
    ''' It writes that text into the box chosen by iTipoCal, then hides the calendar.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged
        Dim sFecha As String
        sFecha = Formatear_Fechas(MonthCalendar1.SelectionStart, "D/M/A", "D-M-A")
        Select Case iTipoCal
            Case 1 : txtFechaDesde.Text = sFecha
            Case 2 : txtFechaHasta.Text = sFecha
        End Select
        MonthCalendar1.Visible = False
    End Sub
End Class

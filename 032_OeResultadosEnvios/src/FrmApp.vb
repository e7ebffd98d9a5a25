' Drives a single-grid form that, depending on the mode held in iFormatoProcedencia, shows one of
' three things through the odbcMysql ODBC connection: recent status rows from the Seguridad table,
' a per-source breakdown of result updates counted from Calendario, or a list of menu entries. The
' first Paint chooses the mode, sets up the two grid columns and fills them; Btn1 then refills the
' grid, either with the full history or with the date range typed by the user. A double-click on a
' listed machine inserts a new Seguridad row carrying a stop command. The fill methods and the
' click handlers all share DG1, its current rows and the highlighted row index kept in iRowSel.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Public Class FrmApp

    ''' <summary>
    ''' Set on the first Paint so the mode selection and the initial query run only once. Paint is
    ''' raised again every time the form is redrawn, and without this flag each redraw would query
    ''' the database again.
    ''' </summary>
    Dim bActivate As Boolean
    ''' <summary>
    ''' Index of the row highlighted in yellow by the last double-click, or -1 when there has been
    ''' none. The next double-click uses it to paint that row back to white before highlighting the
    ''' new one.
    ''' </summary>
    Dim iRowSel As Integer
    ''' <summary>
    ''' Start and end of the range passed to ListarLRM as yyyyMMdd text. Both are filled on the
    ''' first Paint and copied into TxtDesde and TxtHasta, from which Btn1 later reads the range.
    ''' </summary>
    Dim FechaDesde As String
    Dim FechaHasta As String


    ''' <summary>
    ''' Places the form at the top-left corner of the screen and hides Frame7, Frame8 and Label1,
    ''' which only some modes show; the mode-specific setup waits for the first Paint.
    ''' </summary>
    Private Sub FrmApp_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        Frame7.Visible = False
        Frame8.Visible = False
        Label1.Visible = False

        iRowSel = -1
        bActivate = False

    End Sub

    Private Sub FrmApp_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If bActivate = False Then

            bActivate = True

            ' Any mode value not listed here falls to Case Else and gets the machine list, so
            ' ListarTransmisores also serves the modes it filters for itself.
            Select Case iFormatoProcedencia

                Case FORMATO_APP_TRS               'Lista de transmisores para Arrancar o Parar

                    Label1.Visible = True
                    Label1.Text = "Parar un transmisor 'Dobleclick' sobre él"

                    PonerCabecera()

                    ListarTransmisores(False)

                Case FORMATO_LRM               'Resultados actualizados por Fecha/Destino

                    Frame7.Visible = True
                    Frame8.Visible = True

                    FechaDesde = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
                    FechaDesde &= "T00:00:00"
                    ' DateSerial rolls a day of 0 back to the last day of the previous month, so
                    ' Day - 1 still gives yesterday on the first of a month. Assigning the Date to
                    ' a String formats it with the current culture's short date pattern, which the
                    ' next line reads by position.
                    FechaDesde = DateSerial(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day - 1)
                    ' Rebuilds the text as yyyyMMdd by taking characters 7 to 10 as the year, 4 to
                    ' 5 as the month and 1 to 2 as the day, which matches a dd/MM/yyyy short date.
                    FechaDesde = Mid(FechaDesde, 7, 4) & Mid(FechaDesde, 4, 2) & Mid(FechaDesde, 1, 2)

                    ' Today's date, converted the same way, so the default range runs from
                    ' yesterday to today, both ends included by BETWEEN.
                    FechaHasta = DateSerial(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day)
                    FechaHasta = Mid(FechaHasta, 7, 4) & Mid(FechaHasta, 4, 2) & Mid(FechaHasta, 1, 2)

                    TxtHasta.Text = FechaHasta
                    TxtDesde.Text = FechaDesde

                    PonerCabeceraLRM()

                    ListarLRM(FechaDesde, FechaHasta)

                    ' Only this mode renames Btn1, because here it reruns the counts instead of
                    ' widening a list.
                    Btn1.Text = "Volver a calcular"

                Case FORMATO_APP_MENU               'Lista de conectados al Web de Menús

                    PonerCabecera()

                    ListarMenus(False)

                Case Else

                    PonerCabecera()

                    ListarTransmisores(False)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Sets up the two read-only columns used by the machine and menu lists: the name taken from
    ''' FinCopia, and the InicioCopia timestamp. Calling it again before a refill rewrites the same
    ''' headers and widths.
    ''' </summary>
    Sub PonerCabecera()

        DG1.ColumnCount = 2
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToOrderColumns = True
        DG1.ReadOnly = True
        DG1.Columns(0).HeaderText = "Máquina"
        DG1.Columns(1).HeaderText = "Ultima Actualización"
        DG1.Columns(0).Width = 200
        DG1.Columns(1).Width = 200

    End Sub

    ''' <summary>
    ''' Same grid settings as PonerCabecera, but labelled for the eight label/number rows written by
    ''' ListarLRM, with a wider label column.
    ''' </summary>
    Sub PonerCabeceraLRM()

        DG1.ColumnCount = 2
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToOrderColumns = True
        DG1.ReadOnly = True
        DG1.Columns(0).HeaderText = "Actualizador del Resultado"
        DG1.Columns(1).HeaderText = "Total"
        DG1.Columns(0).Width = 300
        DG1.Columns(1).Width = 100

    End Sub

    ''' <summary>
    ''' Fills DG1 with one row per Seguridad entry whose FinCopia matches the pattern of the current
    ''' mode. With bTodos False, only entries whose InicioCopia is later than fifteen minutes ago
    ''' (UTC) are read, so the list shows what reported recently; with True, the whole history is
    ''' read. Column 0 gets the name with the mode prefix removed, and column 1 gets the active or
    ''' inactive state with its timestamp.
    ''' </summary>
    Sub ListarTransmisores(bTodos As Boolean)

        Dim sSql As String
        Dim FechaTransm As String
        Dim stem As String
        Dim dFechaMax As DateTime
        Dim MyTable As DataTable
        Dim i As Int16
        Dim dRow As DataGridViewRow
        Dim dCell As DataGridViewCell

        ' The cutoff is built as zero-padded yyyy-MM-ddTHH:mm:ss text, so the text comparison in
        ' SQL orders it correctly against InicioCopia values in the same shape, as the
        ' double-click handler writes them. For a current UTC time of 10:07:30, the cutoff is
        ' 09:52:30 of the same day.
        dFechaMax = DateAdd(DateInterval.Minute, -15, My.Computer.Clock.GmtTime)
        FechaTransm = String.Format("{0:0000}", dFechaMax.Year) & "-" & String.Format("{0:00}", dFechaMax.Month) & "-" & String.Format("{0:00}", dFechaMax.Day)
        FechaTransm &= "T" & String.Format("{0:00}", dFechaMax.Hour) & ":" & String.Format("{0:00}", dFechaMax.Minute) & ":" & String.Format("{0:00}", dFechaMax.Second)

        If bTodos = False Then

            sSql = "SELECT * FROM Seguridad WHERE InicioCopia >'" & FechaTransm & "'"

            Select Case iFormatoProcedencia

                Case FORMATO_APP_TRS

                    Label1.Visible = True
                    Label1.Text = "Parar un transmisor 'Dobleclick' sobre él"

                    ' The leading % also matches rows such as PARAR-TRS-name written by the
                    ' double-click handler, and rows starting PARADO-TRS-; the display loop below
                    ' turns both into suffixes.
                    sSql &= " AND FinCopia LIKE '%TRS-%'"
                    sSql &= " ORDER BY InicioCopia DESC"

                Case FORMATO_APP_TENIS

                    Label1.Visible = True
                    Label1.Text = "Parar un importer de Tenis 'Dobleclick' sobre él"

                    ' These LIKE patterns have no leading %, so they only match FinCopia values
                    ' that begin with the given text.
                    sSql &= " AND (FinCopia LIKE 'IMP-TENIS-%' OR FinCopia LIKE 'INAC-IMP-TENIS%')"
                    sSql &= " ORDER BY InicioCopia DESC"

                Case FORMATO_APP_IMP

                    Label1.Visible = True
                    Label1.Text = "Parar un importer de resultados 'Dobleclick' sobre él"

                    sSql &= " AND (FinCopia LIKE 'IMP-RES%' OR FinCopia LIKE 'INAC-IMP-RES%')"
                    sSql &= " ORDER BY InicioCopia DESC"

                Case FORMATO_START_PROCESS

                    ' This mode sets no hint label, and the double-click handler has no case for
                    ' it.
                    sSql &= " AND (FinCopia LIKE 'PRS-%')"
                    sSql &= " ORDER BY InicioCopia DESC"

            End Select

        Else

            ' With bTodos True there is no time cutoff, and each case writes the whole statement
            ' itself.
            sSql = ""

            Select Case iFormatoProcedencia

                Case FORMATO_APP_TRS

                    Label1.Visible = True
                    Label1.Text = "Parar un transmisor 'Dobleclick' sobre él"

                    sSql = "SELECT * FROM Seguridad "
                    sSql &= " WHERE FinCopia LIKE '%TRS-%'"
                    sSql &= " ORDER BY InicioCopia DESC"

                Case FORMATO_APP_TENIS

                    Label1.Visible = True
                    Label1.Text = "Parar un importer de Tenis 'Dobleclick' sobre él"

                    sSql = "SELECT * FROM Seguridad "
                    sSql &= " WHERE FinCopia LIKE 'IMP-TENIS-%' OR FinCopia LIKE 'INAC-IMP-TENIS%'"
                    sSql &= " ORDER BY InicioCopia DESC"

                Case FORMATO_APP_IMP

                    Label1.Visible = True
                    Label1.Text = "Parar un importer de resultados 'Dobleclick' sobre él"

                    sSql = "SELECT * FROM Seguridad "
                    sSql &= " WHERE FinCopia LIKE 'IMP-RES%' OR FinCopia LIKE 'INAC-IMP-RES%'"
                    ' Only the importer list adds FinCopia as a second sort key, ordering entries
                    ' with the same InicioCopia by name, descending.
                    sSql &= " ORDER BY  InicioCopia DESC, FinCopia DESC"


                Case FORMATO_START_PROCESS

                    sSql = "SELECT * FROM Seguridad "
                    sSql &= " WHERE (FinCopia LIKE 'PRS-%')"
                    sSql &= " ORDER BY InicioCopia DESC"

            End Select

        End If

        Try
            ' The grid is cleared before the query runs. If the fill fails, the inner catch
            ' shows the error and returns, leaving the grid empty.
            DG1.Rows.Clear()

            MyTable = New DataTable

            Try
                Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(MyTable)
                da.Dispose()
            Catch ex As Exception
                MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                Exit Sub
            End Try

            For i = 0 To MyTable.Rows.Count - 1

                dRow = New DataGridViewRow
                dCell = New DataGridViewTextBoxCell

                Select Case iFormatoProcedencia
                    Case FORMATO_APP_TRS
                        ' For transmitters, the stored prefix becomes a readable suffix:
                        ' PARADO-TRS-name shows as name (PARADO), PARAR-TRS-name as name (PARAR),
                        ' and TRS-name as name. The double-click handler strips these suffixes
                        ' again to recover the machine name.
                        stem = Trim(Trim(MyTable.Rows(i).Item("FinCopia")))
                        If InStr(stem, "PARADO") > 0 Then
                            dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "PARADO-TRS-", "") & " (PARADO)"
                        Else
                            If InStr(stem, "PARAR") > 0 Then
                                dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "PARAR-TRS-", "") & " (PARAR)"
                            Else
                                dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "TRS-", "")
                            End If
                        End If
                    ' Only GEX- and INAC- are removed here, so an entry stored as IMP-TENIS-name
                    ' still shows that prefix, and INAC-IMP-TENIS-name also shows as
                    ' IMP-TENIS-name; the double-click handler removes the rest.
                    Case FORMATO_APP_TENIS
                        dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "GEX-", "")
                        dCell.Value = Replace(CStr(dCell.Value), "INAC-", "")
                    ' IMP- is removed before INAC-, so both IMP-RES-name and INAC-IMP-RES-name
                    ' show as RES-name. Whether the entry is inactive then appears only in the
                    ' second column.
                    Case FORMATO_APP_IMP
                        dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "IMP-", "")
                        dCell.Value = Replace(CStr(dCell.Value), "INAC-", "")
                    Case FORMATO_START_PROCESS
                        dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "PRS-", "")
                End Select

                dRow.Cells.Add(dCell)

                dCell = New DataGridViewTextBoxCell

                ' The status is read from the raw FinCopia because the first column has already
                ' lost the INAC marker. Any value containing INAC counts as inactive and every
                ' other one as active; both show the InicioCopia time tagged as UTC.
                If InStr(Trim(MyTable.Rows(i).Item("FinCopia")), "INAC") > 0 Then
                    dCell.Value = "Inactivo: " & Trim(MyTable.Rows(i).Item("InicioCopia")) & " (UTC)"
                Else
                    dCell.Value = "Activo: " & Trim(MyTable.Rows(i).Item("InicioCopia")) & " (UTC)"
                End If

                dRow.Cells.Add(dCell)

                DG1.Rows.Add(dRow)

            Next

            MyTable = Nothing

        Catch ex As Exception
            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
            ' An error while building rows closes the form, whereas a failed fill only returns and
            ' leaves the form open.
            Me.Close()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Reruns the current mode's listing: in the results mode with the range typed in TxtDesde and
    ''' TxtHasta, and otherwise with bTodos True, so the lists include entries older than the
    ''' recent-activity window.
    ''' </summary>
    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click

        Select Case iFormatoProcedencia

            Case FORMATO_LRM               'Resultados actualizados por Fecha/Destino

                ' The typed text is passed to ListarLRM as query parameters exactly as written,
                ' with no parsing or check.
                ListarLRM(TxtDesde.Text, TxtHasta.Text)

                ' This confirmation shows even when some count queries failed, since ListarLRM
                ' reports each failure itself and carries on.
                MsgBox("Calculo realizado")

            Case FORMATO_APP_MENU               'Lista de conectados al Web de Menús

                PonerCabecera()

                ListarMenus(True)

            Case Else

                Label1.Visible = True

                PonerCabecera()

                ListarTransmisores(True)

        End Select

    End Sub

    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub

    ''' <summary>
    ''' In the transmitter, results-importer and Tenis lists, highlights the clicked row and, after
    ''' a Yes/No confirmation, inserts a Seguridad row. Its InicioCopia is the current UTC time and
    ''' its FinCopia is a stop command naming the machine. The row is taken from DG1.CurrentRow
    ''' rather than from e.RowIndex. In any other mode nothing happens.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick


        Dim i As Integer
        Dim j As Integer
        Dim sTransmisor As String
        Dim sComandoSql As String
        Dim sSql As String
        Dim sTimestamp As String
        Dim ocomando As OdbcCommand


        Select Case iFormatoProcedencia

            Case FORMATO_APP_TRS
                ' Uses the same zero-padded shape the listing compares against, so a refresh with
                ' bTodos False within fifteen minutes shows the new command row as name (PARAR).
                sTimestamp = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
                sTimestamp &= "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)

                i = DG1.CurrentRow.Index

                ' Before the first double-click iRowSel is -1, so there is no previous row to
                ' clear.
                If iRowSel > -1 Then
                    For j = 0 To DG1.ColumnCount - 1
                        DG1.Item(j, iRowSel).Style.BackColor = Color.White
                    Next
                End If

                For j = 0 To DG1.ColumnCount - 1
                    DG1.Item(j, i).Style.BackColor = Color.Yellow
                Next

                iRowSel = i

                ' Removes the (PARADO) or (PARAR) suffix the listing added, so double-clicking an
                ' already marked entry still yields the bare machine name; for example, a cell
                ' showing host1 (PARAR) gives host1.
                sTransmisor = Trim(Replace(Replace(Trim(DG1.Item(0, iRowSel).Value), " (PARADO)", ""), " (PARAR)", ""))

                ' Transmitter commands keep the machine name's case, unlike the importer commands,
                ' which upper-case it.
                sComandoSql = "PARAR-TRS-" & sTransmisor

                ' Nothing is written when the user answers No, and the row stays highlighted.
                If MsgBox("¿Quieres PARAR el Transmisor que corre en la Máquina " & sTransmisor & "?", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.Yes Then

                    ' ODBC binds ? placeholders by position, so the parameter names are ignored
                    ' and the two AddWithValue calls must stay in this order.
                    sSql = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?, ?)"

                    ocomando = New OdbcCommand(sSql, odbcMysql)
                    ocomando.Parameters.AddWithValue("@InicioCopia", sTimestamp)
                    ocomando.Parameters.AddWithValue("@FinCopia", sComandoSql)

                    Try
                        ' A failed insert is only shown in a message box; the form stays open and
                        ' the highlight remains.
                        ocomando.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try

                    ocomando = Nothing

                End If

            Case FORMATO_APP_IMP

                sTimestamp = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
                sTimestamp &= "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)

                i = DG1.CurrentRow.Index

                If iRowSel > -1 Then
                    For j = 0 To DG1.ColumnCount - 1
                        DG1.Item(j, iRowSel).Style.BackColor = Color.White
                    Next
                End If

                For j = 0 To DG1.ColumnCount - 1
                    DG1.Item(j, i).Style.BackColor = Color.Yellow
                Next

                iRowSel = i

                ' Removes INAC-IMP-RES-, then IMP-RES-, then RES-, so the listed text RES-host1
                ' becomes host1. The longest text has to go first, because removing RES- first
                ' would leave INAC-IMP- or IMP- in front. Replace removes the text wherever it
                ' appears, not only at the start.
                sTransmisor = Replace(Replace(Replace(Trim(DG1.Item(0, iRowSel).Value), "INAC-IMP-RES-", ""), "IMP-RES-", ""), "RES-", "")
                ' The command is PARAR-IMP-RES- followed by the upper-cased name, for example
                ' PARAR-IMP-RES-HOST1.
                sComandoSql = "PARAR-IMP-RES-" & UCase(sTransmisor)

                If MsgBox("¿Quieres PARAR el Importer de Resultados que corre en la Máquina " & sTransmisor & "?", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.Yes Then

                    sSql = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?, ?)"

                    ocomando = New OdbcCommand(sSql, odbcMysql)
                    ocomando.Parameters.AddWithValue("@InicioCopia", sTimestamp)
                    ocomando.Parameters.AddWithValue("@FinCopia", sComandoSql)

                    Try
                        ocomando.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try

                    ocomando = Nothing

                End If

            Case FORMATO_APP_TENIS

                sTimestamp = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
                sTimestamp &= "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)

                i = DG1.CurrentRow.Index

                If iRowSel > -1 Then
                    For j = 0 To DG1.ColumnCount - 1
                        DG1.Item(j, iRowSel).Style.BackColor = Color.White
                    Next
                End If

                For j = 0 To DG1.ColumnCount - 1
                    DG1.Item(j, i).Style.BackColor = Color.Yellow
                Next

                iRowSel = i

                ' The listed text for Tenis entries can still carry IMP-TENIS-, so all four
                ' prefixes are removed, longest first; IMP-TENIS-host1 becomes host1.
                sTransmisor = Replace(Replace(Replace(Replace(Trim(DG1.Item(0, iRowSel).Value), "INAC-IMP-TENIS-", ""), "IMP-TENIS-", ""), "GEX-", ""), "TENIS-", "")

                ' The Tenis command uses the GEX- prefix, for example PARAR-GEX-HOST1.
                sComandoSql = "PARAR-GEX-" & UCase(sTransmisor)

                If MsgBox("¿Quieres PARAR el Importer de Tenis que corre en la Máquina " & sTransmisor & "?", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.Yes Then

                    sSql = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?, ?)"

                    ocomando = New OdbcCommand(sSql, odbcMysql)
                    ocomando.Parameters.AddWithValue("@InicioCopia", sTimestamp)
                    ocomando.Parameters.AddWithValue("@FinCopia", sComandoSql)

                    Try
                        ocomando.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try

                    ocomando = Nothing

                End If

            Case FORMATO_LRM

        End Select

    End Sub

    ''' <summary>
    ''' Counts Calendario rows with a nonzero idEstado and a Fecha between fechaIni and FechaFin,
    ''' first in total and then per source, where each source is recognised by text in usrAltaResul
    ''' or usrModifResul. It writes each count as one of eight label/number rows in DG1, the last
    ''' being the remainder. Every count is a separate query, and the agency total takes one more
    ''' query per Documentadores entry.
    ''' </summary>
    Sub ListarLRM(fechaIni As String, FechaFin As String)

        Dim iTotalResultadosActualizados As Integer
        Dim iTotalResultActualAuto As Integer
        Dim iTotalResultActualAutoElvitra As Integer
        Dim iTotalResulSTATS As Integer
        Dim iTotalResulGSM As Integer
        Dim iTotalResulTENIS As Integer
        Dim iTotalResulMarcial As Integer
        Dim iTotalResulAgencias As Integer
        Dim iTotalResulOtros As Integer
        Dim sSQL As String
        Dim dtRes As DataTable
        Dim i As Integer
        Dim dr As DataGridViewRow
        Dim dc As DataGridViewCell

        ' The grid is cleared again just before the rows are written.
        DG1.Rows.Clear()

        ' Both dates go in as ? parameters bound by position, so every adapter below adds FechaIni
        ' before FechaFin.
        sSQL = "SELECT COUNT(*) FROM Calendario WHERE idEstado <> 0 AND Fecha BETWEEN ? AND ?"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' When the fill failed, the table is still empty, so the count falls back to 0 instead of
        ' the method stopping; the same fallback follows every count below.
        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResultadosActualizados = dtRes.Rows(0)(0)
            Else
                iTotalResultadosActualizados = 0
            End If
        Else
            iTotalResultadosActualizados = 0
        End If
        dtRes = Nothing

        ' Counts rows whose creating or modifying user field contains the marker in the pattern.
        ' The queries that follow repeat this shape with other markers, some checking only
        ' usrAltaResul.
        sSQL = "SELECT COUNT(*) FROM Calendario WHERE idEstado <> 0 AND Fecha BEtWEEN ? AND ? AND (usrAltaResul LIKE '%SDAPI%' OR usrModifResul LIKE '%SDAPI%')"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResultActualAuto = dtRes.Rows(0)(0)
            Else
                iTotalResultActualAuto = 0
            End If
        Else
            iTotalResultActualAuto = 0
        End If
        dtRes = Nothing

        sSQL = "SELECT COUNT(*) FROM Calendario WHERE idEstado <> 0 AND Fecha BEtWEEN ? AND ? AND (usrAltaResul LIKE '%RES-ELVITRA%')"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResultActualAutoElvitra = dtRes.Rows(0)(0)
            Else
                iTotalResultActualAutoElvitra = 0
            End If
        Else
            iTotalResultActualAutoElvitra = 0
        End If
        dtRes = Nothing

        sSQL = "SELECT COUNT(*) FROM Calendario WHERE idEstado <> 0 AND Fecha BEtWEEN ? AND ? AND ((usrAltaResul LIKE '%STATS%') OR (usrModifResul LIKE '%STATS%')) "

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResulSTATS = dtRes.Rows(0)(0)
            Else
                iTotalResulSTATS = 0
            End If
        Else
            iTotalResulSTATS = 0
        End If
        dtRes = Nothing

        sSQL = "SELECT COUNT(*) FROM Calendario WHERE idEstado <> 0 AND Fecha BEtWEEN ? AND ? AND (usrAltaResul LIKE '%AUTO de GSM%')"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResulGSM = dtRes.Rows(0)(0)
            Else
                iTotalResulGSM = 0
            End If
        Else
            iTotalResulGSM = 0
        End If
        dtRes = Nothing

        ' In LIKE, _ matches any single character, so the second pattern matches TENIS with at
        ' least one character on each side, while usrModifResul matches TENIS anywhere.
        sSQL = "SELECT COUNT(*) FROM Calendario WHERE idEstado <> 0 AND Fecha BEtWEEN ? AND ? AND (usrAltaResul LIKE '%-TENIS-%' OR usrAltaResul LIKE '%_TENIS_%'  OR usrModifResul LIKE '%TENIS%')"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResulTENIS = dtRes.Rows(0)(0)
            Else
                iTotalResulTENIS = 0
            End If
        Else
            iTotalResulTENIS = 0
        End If
        dtRes = Nothing

        sSQL = "SELECT COUNT(*) FROM Calendario WHERE  idEstado <> 0  AND Fecha BETWEEN ? AND ? AND usrAltaResul LIKE '%-0035-%'"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' Every idDoc except 35 is summed as an agency; 35 is counted on its own further down with
        ' the same pattern shape.
        sSQL = "SELECT idDoc FROM Documentadores WHERE NOT idDoc IN(35)"

        Dim dtAux As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.Fill(dtAux)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        iTotalResulAgencias = 0

        ' If the Documentadores read failed, dtAux is empty, the loop does not run and the agency
        ' total stays 0.
        For i = 0 To dtAux.Rows.Count - 1

            ' The id is zero-padded to four digits between dashes, so idDoc 7 gives the pattern
            ' %-0007-%; the dashes keep it from matching -0070- or -1007-.
            sSQL = "SELECT COUNT(*) FROM Calendario WHERE  idEstado <> 0  AND Fecha BETWEEN ? AND ? AND usrAltaResul LIKE '%-" & String.Format("{0:0000}", dtAux.Rows(i)("idDoc")) & "-%'"

            dtRes = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
                da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
                da.Fill(dtRes)
                da.Dispose()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            ' A failed or null count adds nothing instead of resetting the running total.
            If dtRes.Rows.Count > 0 Then
                If Not IsDBNull(dtRes.Rows(0)(0)) Then
                    iTotalResulAgencias += dtRes.Rows(0)(0)
                End If
            End If
            dtRes = Nothing

        Next

        dtAux = Nothing

        ' Same pattern shape as the agency loop, applied to the id the loop leaves out.
        sSQL = "SELECT COUNT(*) FROM Calendario WHERE  idEstado <> 0  AND Fecha BETWEEN ? AND ? AND usrAltaResul LIKE '%-0035-%'"

        dtRes = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@FechaIni", fechaIni)
            da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin)
            da.Fill(dtRes)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If dtRes.Rows.Count > 0 Then
            If Not IsDBNull(dtRes.Rows(0)(0)) Then
                iTotalResulMarcial = dtRes.Rows(0)(0)
            Else
                iTotalResulMarcial = 0
            End If
        Else
            iTotalResulMarcial = 0
        End If
        dtRes = Nothing

        ' The remainder is what the named categories do not cover. With a total of 100 and
        ' categories of 40, 10, 5, 8, 12, 3 and 7 (85 in all), 15 is shown as others.
        iTotalResulOtros = iTotalResultadosActualizados - iTotalResultActualAuto - iTotalResulMarcial - iTotalResulSTATS - iTotalResultActualAutoElvitra - iTotalResulGSM - iTotalResulTENIS - iTotalResulAgencias

        Try

            DG1.Rows.Clear()

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Total Resultados"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            ' Trim on an Integer converts it to its string form, so the count column holds text.
            dc.Value = Trim(iTotalResultadosActualizados)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados Automaticamente SDAPI"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResultActualAuto)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados Automaticamente Elvitra"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResultActualAutoElvitra)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados Automaticamente Stats"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResulSTATS)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados Automaticamente Gsm"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResulGSM)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados Automaticamente de Tenis"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResulTENIS)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados por Marcial"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResulMarcial)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados por Agencia"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResulAgencias)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell
            dc.Value = "Actualizados por otros (directos, rankings, etapas, etc)"
            dr.Cells.Add(dc)
            dc = New DataGridViewTextBoxCell
            dc.Value = Trim(iTotalResulOtros)
            dr.Cells.Add(dc)
            DG1.Rows.Add(dr)

        Catch ex As Exception
            ' An error while writing the rows closes the form without a message.
            Me.Close()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ListarTransmisores, for entries whose FinCopia contains MENU-, with a
    ''' thirty-minute window when bTodos is False. Column 0 shows FinCopia without MENU- and column
    ''' 1 the InicioCopia time, with no active or inactive status.
    ''' </summary>
    Sub ListarMenus(bTodos As Boolean)

        Dim sSql As String
        Dim FechaTransm As String
        Dim dFechaMax As DateTime
        Dim MyTable As DataTable
        Dim i As Int16
        Dim dRow As DataGridViewRow
        Dim dCell As DataGridViewCell

        ' For example, at 10:07:30 UTC the cutoff is 09:37:30, in the same zero-padded text shape
        ' as InicioCopia.
        dFechaMax = DateAdd(DateInterval.Minute, -30, My.Computer.Clock.GmtTime)
        FechaTransm = String.Format("{0:0000}", dFechaMax.Year) & "-" & String.Format("{0:00}", dFechaMax.Month) & "-" & String.Format("{0:00}", dFechaMax.Day)
        FechaTransm &= "T" & String.Format("{0:00}", dFechaMax.Hour) & ":" & String.Format("{0:00}", dFechaMax.Minute) & ":" & String.Format("{0:00}", dFechaMax.Second)

        If bTodos = False Then
            sSql = "SELECT * FROM Seguridad WHERE InicioCopia >'" & FechaTransm & "'"
            sSql &= " AND FinCopia LIKE '%MENU-%'"
            sSql &= " ORDER BY InicioCopia DESC"
        Else
            sSql = "SELECT * FROM Seguridad "
            sSql &= " WHERE FinCopia LIKE '%MENU-%'"
            sSql &= " ORDER BY InicioCopia DESC"
        End If

        Try

            DG1.Rows.Clear()

            MyTable = New DataTable

            Try
                Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(MyTable)
                da.Dispose()
            Catch ex As Exception
                MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                ' A failed fill returns with the grid left empty; only a later error while adding
                ' rows closes the form.
                Exit Sub
            End Try

            For i = 0 To MyTable.Rows.Count - 1

                dRow = New DataGridViewRow
                dCell = New DataGridViewTextBoxCell
                dCell.Value = Replace(Trim(MyTable.Rows(i).Item("FinCopia")), "MENU-", "")
                dRow.Cells.Add(dCell)
                dCell = New DataGridViewTextBoxCell
                dCell.Value = Trim(MyTable.Rows(i).Item("InicioCopia")) & " (UTC)"
                dRow.Cells.Add(dCell)
                DG1.Rows.Add(dRow)

            Next

            MyTable = Nothing

        Catch ex As Exception
            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
            Me.Close()
            Exit Sub
        End Try

    End Sub

End Class

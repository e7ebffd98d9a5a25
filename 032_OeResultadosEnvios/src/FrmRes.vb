' Shows send results from the Envios_Envios table in the DG1 grid in one of two layouts, chosen by
' the shared iFormatoProcedencia value: a per-service summary or a per-send detail list. Load sets
' the column layout first and then fills the rows, so the cell order each filler builds must match
' the header order set just before it. Both fillers read the date range, the selection lists and
' bSoloErrores from shared state, and the summary path receives per-service totals back through
' the shared strResumenResultado. In detail mode the grid rows drive file retrieval: a hidden
' column holds the file id and the service column gives the file name. RutaDentroDe checks every
' path before GetArchivoEnviado is called.
Imports System.Data.Odbc
Public Class FrmRes

    ''' <summary>
    ''' Index of the row painted yellow in detail mode, with -1 meaning none. Only
    ''' PonerCabecerasDetalle resets it, and it is checked against the current row count before use
    ''' because it may point past the grid.
    ''' </summary>
    Dim OldSelRow As Integer

    Private Sub FrmRes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        ' Btn2 saves the file of every detail row, so it is shown only when the detail branch
        ' below turns it on.
        Btn2.Visible = False

        Me.Cursor = Cursors.WaitCursor
        ' If iFormatoProcedencia matches neither constant, the grid stays empty and has no
        ' columns.
        Select Case iFormatoProcedencia
            Case FORMATO_RESULTADOS_RESUMEN
                ' "Resumen/ Exito"
                PonerCabecerasResumen()
                SacarResultadosResumen()
                ' MarcarErrores colors rows that already exist, so it must run after
                ' SacarResultadosResumen has added them.
                MarcarErrores()
            Case FORMATO_RESULTADOS_DETALLE
                ' Resultados
                PonerCabecerasDetalle()
                ' The detail filler also appends the button column, so it must run after
                ' PonerCabecerasDetalle has set the eleven data columns.
                SacarResultadosDetalle()
                Btn2.Visible = True
        End Select
        Me.Cursor = Cursors.Default

    End Sub
    Public Sub PonerCabecerasResumen()
        ' Thirteen columns whose order SacarResultadosResumen follows cell by cell. MarcarErrores
        ' relies on column 7 holding the last error and column 8 the last OK.
        DG1.ColumnCount = 13
        ' With no new-row placeholder, loops over Rows.Count or RowCount visit only data rows.
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True


        DG1.AllowUserToOrderColumns = True
        ' Cells cannot be edited, so values shown stay as the fillers wrote them.
        DG1.ReadOnly = True


        DG1.Columns(0).HeaderText = "Máquina"
        DG1.Columns(1).HeaderText = "Cliente"
        DG1.Columns(2).HeaderText = "Servicio"
        DG1.Columns(3).HeaderText = "H.Inicio"
        DG1.Columns(4).HeaderText = "H.Fin"
        DG1.Columns(5).HeaderText = "Nº OK"
        DG1.Columns(6).HeaderText = "Nº Error"
        DG1.Columns(7).HeaderText = "Ult.Error"
        DG1.Columns(8).HeaderText = "Ult. OK"
        DG1.Columns(9).HeaderText = "Competición"
        DG1.Columns(10).HeaderText = "M. Envio"
        DG1.Columns(11).HeaderText = "Deporte"
        DG1.Columns(12).HeaderText = "Producto"

        DG1.Columns(0).Width = 75
        DG1.Columns(1).Width = 125
        DG1.Columns(2).Width = 125
        DG1.Columns(3).Width = 125
        DG1.Columns(4).Width = 125
        DG1.Columns(5).Width = 50
        DG1.Columns(6).Width = 50
        DG1.Columns(7).Width = 125
        DG1.Columns(8).Width = 125
        DG1.Columns(9).Width = 125
        DG1.Columns(10).Width = 50
        DG1.Columns(11).Width = 125
        DG1.Columns(12).Width = 400

    End Sub

    Public Sub PonerCabecerasDetalle()

        ' Reset for a fresh grid so that CellMouseClick has no earlier row to clear.
        OldSelRow = -1

        ' Eleven data columns. SacarResultadosDetalle later appends a button column, which becomes
        ' index 11, the index CellMouseClick tests.
        DG1.ColumnCount = 11
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True

        DG1.AllowUserToOrderColumns = True
        DG1.ReadOnly = True

        DG1.Columns(0).HeaderText = "Máquina"
        DG1.Columns(1).HeaderText = "Cliente"
        DG1.Columns(2).HeaderText = "Servicio"
        DG1.Columns(3).HeaderText = "H.Inicio"
        DG1.Columns(4).HeaderText = "H.Fin"
        DG1.Columns(5).HeaderText = "Resul."
        DG1.Columns(6).HeaderText = "Tipo"
        DG1.Columns(7).HeaderText = "Respuesta"
        DG1.Columns(8).HeaderText = "IdCompe"
        DG1.Columns(9).HeaderText = "Competición"
        DG1.Columns(10).HeaderText = "idFicheroEnviado"
        ' Column 10 keeps the id of the sent file. The click handlers and Btn2 read it by index
        ' 10, not by this name.
        DG1.Columns(10).Name = "idFicheroEnviado"
        ' Deben ser ocultas

        DG1.Columns(0).Width = 75
        DG1.Columns(1).Width = 175
        DG1.Columns(2).Width = 125
        DG1.Columns(3).Width = 125
        DG1.Columns(4).Width = 125
        DG1.Columns(5).Width = 50
        DG1.Columns(6).Width = 50
        DG1.Columns(7).Width = 275
        DG1.Columns(8).Width = 50
        DG1.Columns(9).Width = 150
        ' .NET sube un ancho menor que MinimumWidth a ese mínimo; Mono lanza una excepción: se da el mínimo
        DG1.Columns(10).Width = DG1.Columns(10).MinimumWidth
        DG1.Columns(10).Visible = False

    End Sub
    Public Sub SacarResultadosResumen()
        Dim szSql As String
        ' Grouping step. It returns one row per distinct mix of service, machine, competition,
        ' client, product and send type in the range, and ordering by the earliest send keeps the
        ' groups in time order.
        szSql = "SELECT DISTINCT idServicio, Servicio, Maquina, idCompe, idCliente, SiglasProducto, TipoEnvio FROM Envios_Envios"
        ' ODBC placeholders are positional, so the first value added below must be the upper bound
        ' FechaHasta and the second the lower bound FechaDesde.
        szSql = szSql & " WHERE HoraEnvio <= ?"
        szSql = szSql & " AND HoraEnvio >= ?"
        If MaquinasSel <> "" Then szSql = szSql & " AND Maquina IN " & MaquinasSel
        ' In errors-only mode the client, product and competition selections are ignored and only
        ' groups with a failed send (Resultado not 0) are kept. The machine selection still
        ' applies.
        If bSoloErrores = False Then
            If ClientesSel <> "" Then szSql = szSql & " AND idCliente IN " & ClientesSel
            If ProductosSel <> "" Then szSql = szSql & " AND siglasProducto IN " & ProductosSel
            If CompeticionesSel <> "" Then szSql = szSql & " AND idCompe IN " & CompeticionesSel
        Else
            szSql = szSql & " AND Resultado <> 0"
        End If
        szSql = szSql & " GROUP BY idServicio, Servicio, Maquina, idCompe, idCliente, SiglasProducto, TipoEnvio ORDER BY MIN(HoraEnvio)"

        Dim Tabla As New DataTable
        Dim Tabla2 As DataTable

        Try
            Dim DAdapter As New OdbcDataAdapter(szSql, odbcMysql)
            DAdapter.SelectCommand.Parameters.AddWithValue("?", FechaHasta)
            DAdapter.SelectCommand.Parameters.AddWithValue("?", FechaDesde)
            DAdapter.Fill(Tabla)
            DAdapter.Dispose()
        Catch EX As Exception
            ' After a failure here nothing is added and the grid keeps only its headers.
            MsgBox("CargarCompeticiones, Error accediendo Base de datos, no se puee sacar lista de Competiciones. " & EX.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        Dim J As Integer
        For J = 0 To Tabla.Rows.Count - 1
            ' For each group, one joined lookup fetches the client, product, competition and sport
            ' names. CON.idTipo = 4 limits the Conceptos rows joined through idDeporte.
            szSql = " SELECT CLI.nbCliente, PRO.nbProducto, COM.nbCompe, COM.idDeporte, CON.nbConcepto FROM Productos PRO, Clientes CLI, Competiciones COM, Conceptos CON"
            szSql = szSql & " WHERE COM.idCompe = ?"
            szSql = szSql & " AND PRO.siglasProducto = ?"
            szSql = szSql & " AND CLI.idCliente = ?"
            szSql = szSql & " AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            Try
                Tabla2 = New DataTable
                Dim DAdapter2 As New OdbcDataAdapter(szSql, odbcMysql)
                ' Values are trimmed and bound in the same order as the three placeholders.
                DAdapter2.SelectCommand.Parameters.AddWithValue("?", Trim(Tabla.Rows(J)("idCompe")))
                DAdapter2.SelectCommand.Parameters.AddWithValue("?", Trim(Tabla.Rows(J)("siglasProducto")))
                DAdapter2.SelectCommand.Parameters.AddWithValue("?", Trim(Tabla.Rows(J)("idCliente")))
                DAdapter2.Fill(Tabla2)
                DAdapter2.Dispose()
            Catch EX As Exception
                MsgBox("CargarCompeticiones, Error accediendo Base de datos, no se puee sacar lista de Competiciones. " & EX.ToString, MsgBoxStyle.Critical, "Atención")
                ' Leaving here keeps the rows already added for earlier groups in the grid.
                Exit Sub
            End Try
            ' A group whose names are not all found yields no lookup row, so it is skipped without
            ' notice.
            If Tabla2.Rows.Count > 0 Then
                ' Fills the shared strResumenResultado, which the condition and the cells below
                ' read.
                GetResumenServicio(Tabla.Rows(J)("idServicio"), Trim(Tabla.Rows(J)("Maquina")), Trim(Tabla.Rows(J)("Servicio")))
                ' In errors-only mode a row is kept only when its last-error text sorts after its
                ' last-OK text. An empty last error never passes, and any error passes against an
                ' empty last OK.
                If bSoloErrores = False Or (bSoloErrores = True And strResumenResultado.HoraUltErr > strResumenResultado.HoraUltOK) Then
                    Dim row As New DataGridViewRow
                    Dim cell As DataGridViewCell

                    ' Maquina
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(Tabla.Rows(J)("Maquina"))
                    row.Cells.Add(cell)

                    ' Cliente
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(Tabla2.Rows(0)("nbCliente"))
                    row.Cells.Add(cell)

                    ' Servicio
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(Tabla.Rows(J)("Servicio"))
                    row.Cells.Add(cell)

                    ' H.Ini
                    cell = New DataGridViewTextBoxCell
                    cell.Value = strResumenResultado.HoraIni
                    row.Cells.Add(cell)

                    ' H.Fin
                    cell = New DataGridViewTextBoxCell
                    cell.Value = strResumenResultado.HoraFin
                    row.Cells.Add(cell)

                    ' Nº OK
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(strResumenResultado.NOk)
                    row.Cells.Add(cell)

                    ' Nº Err
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(strResumenResultado.NErr)
                    row.Cells.Add(cell)

                    ' Ult Err
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(strResumenResultado.HoraUltErr)
                    row.Cells.Add(cell)

                    ' Ult OK
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(strResumenResultado.HoraUltOK)
                    row.Cells.Add(cell)

                    ' nbCompe
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(Tabla2.Rows(0)("nbCompe"))
                    row.Cells.Add(cell)

                    ' t.Envio
                    cell = New DataGridViewTextBoxCell
                    ' Maps the send type code to a label. Codes not listed, such as 3, show blank.
                    Select Case Tabla.Rows(J)("TipoEnvio")
                        Case 1
                            cell.Value = "FTP"
                        Case 2
                            cell.Value = "HTTP"
                        Case 4
                            cell.Value = "SFTP"
                        Case 5
                            cell.Value = "HTTP(V)"
                        Case 6
                            cell.Value = "HTTP(P)"
                        Case 7
                            cell.Value = "HTTP(C)"
                        Case Else
                            cell.Value = ""
                    End Select

                    row.Cells.Add(cell)

                    ' Deporte
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(Tabla2.Rows(0)("nbConcepto"))
                    row.Cells.Add(cell)

                    ' Producto
                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(Tabla2.Rows(0)("nbProducto"))
                    row.Cells.Add(cell)
                    ' The row holds 13 cells in header order.
                    DG1.Rows.Add(row)
                End If
                Tabla2 = Nothing
            End If
        Next
        Tabla = Nothing
    End Sub
    Public Sub GetResumenServicio(idServicio As Integer, szMaquina As String, szServicio As String)
        Dim szSql As String

        ' Two aggregate selects joined by UNION ALL. Row 0 covers successful sends (Resultado = 0)
        ' and row 1 failed ones, for one service, machine and name within the inclusive range.
        ' Without GROUP BY, each select returns one row even with no matches: COUNT gives 0, and
        ' the NULL from MAX/MIN becomes ' '.
        szSql = "SELECT IFNULL(COUNT(idServicio), 0) as C1"
        szSql = szSql & ",  IFNULL(MAX(HoraEnvio), ' ' ) as HFIN"
        szSql = szSql & ", IFNULL(MIN(HoraEnvio), ' ' ) as HINI"
        szSql = szSql & " FROM Envios_Envios "
        szSql = szSql & " WHERE idServicio = ?"
        szSql = szSql & " AND Maquina = ?"
        szSql = szSql & " AND Servicio = ?"
        szSql = szSql & " AND HoraEnvio BETWEEN ? AND ?"
        szSql = szSql & " AND Resultado = 0"
        szSql = szSql & " UNION ALL "
        szSql = szSql & "SELECT IFNULL(COUNT(idServicio), 0) as C1"
        szSql = szSql & ",  IFNULL(MAX(HoraEnvio), ' ' ) as HFIN"
        szSql = szSql & ", IFNULL(MIN(HoraEnvio), ' ' ) as HINI"
        szSql = szSql & " FROM Envios_Envios "
        szSql = szSql & " WHERE idServicio = ?"
        szSql = szSql & " AND Maquina = ?"
        szSql = szSql & " AND Servicio = ?"
        szSql = szSql & " AND HoraEnvio BETWEEN ? AND ?"
        szSql = szSql & " AND Resultado <> 0"

        Dim Tabla3 As New DataTable

        Try
            Dim DAdapter3 As New OdbcDataAdapter(szSql, odbcMysql)
            ' Ten positional values: the five for the first select, then the same five again for
            ' the second.
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", idServicio)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", szMaquina)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", szServicio)
            ' Here the order is FechaDesde then FechaHasta, matching BETWEEN, whereas the other
            ' queries put the upper bound first.
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", FechaDesde)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", FechaHasta)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", idServicio)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", szMaquina)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", szServicio)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", FechaDesde)
            DAdapter3.SelectCommand.Parameters.AddWithValue("?", FechaHasta)
            DAdapter3.Fill(Tabla3)
            DAdapter3.Dispose()
        Catch EX As Exception
            MsgBox("CargarCompeticiones, Error accediendo Base de datos, no se puede sacar lista de Competiciones. " & EX.ToString, MsgBoxStyle.Critical, "Atención")
            ' Zeroed so the caller reads empty totals instead of values left over from the
            ' previous group.
            strResumenResultado.NOk = 0
            strResumenResultado.NErr = 0
            strResumenResultado.HoraUltOK = ""
            strResumenResultado.HoraUltErr = ""
            strResumenResultado.HoraIni = ""
            strResumenResultado.HoraFin = ""
            Exit Sub
        End Try
        If Tabla3.Rows.Count > 0 Then
            strResumenResultado.NOk = Tabla3.Rows(0)("C1")
            strResumenResultado.HoraUltOK = Trim(Tabla3.Rows(0)("HFIN"))
            ' Trim turns the ' ' from an empty aggregate into "", which the comparisons below rely
            ' on.
            strResumenResultado.HoraIni = Trim(Tabla3.Rows(0)("HINI"))
            strResumenResultado.HoraFin = Trim(Tabla3.Rows(0)("HFIN"))
            strResumenResultado.NErr = Tabla3.Rows(1)("C1")
            strResumenResultado.HoraUltErr = Trim(Tabla3.Rows(1)("HFIN"))
            ' Takes the earliest start across both rows. The error minimum replaces the OK one
            ' when it sorts earlier or there were no OK sends, but never when there were no
            ' errors. Example: OK earliest "10:15" and error earliest "09:40" give HoraIni
            ' "09:40". With no errors, the error minimum is "", fails the last test, and HoraIni
            ' stays "10:15".
            If (strResumenResultado.HoraIni > Trim(Tabla3.Rows(1)("HINI")) Or strResumenResultado.HoraIni = "") And Trim(Tabla3.Rows(1)("HINI")) <> "" Then
                strResumenResultado.HoraIni = Trim(Tabla3.Rows(1)("HINI"))
            End If
            ' Takes the latest end by string comparison. With no OK sends HoraFin is "", so any
            ' error maximum wins; with no errors, "" never wins.
            If strResumenResultado.HoraFin < Trim(Tabla3.Rows(1)("HFIN")) Then
                strResumenResultado.HoraFin = Trim(Tabla3.Rows(1)("HFIN"))
            End If
        Else
            strResumenResultado.NOk = 0
            strResumenResultado.NErr = 0
            strResumenResultado.HoraUltOK = ""
            strResumenResultado.HoraUltErr = ""
            strResumenResultado.HoraIni = ""
            strResumenResultado.HoraFin = ""
        End If
        Tabla3 = Nothing
    End Sub
    Public Sub MarcarErrores()
        Dim I As Int16
        Dim J As Int16

        ' Compares the trimmed text of Ult.Error (column 7) with Ult.OK (column 8). Example: a
        ' service with errors but no OK send has "" in column 8, so it turns red. A service with
        ' no errors has "" in column 7 and never turns red.
        For I = 0 To DG1.Rows.Count - 1
            If Trim(DG1(7, I).Value) > Trim(DG1(8, I).Value) Then
                ' Paints the whole row, all 13 columns, not just the two compared cells.
                For J = 0 To DG1.ColumnCount - 1
                    DG1(J, I).Style.BackColor = Color.Red
                    DG1(J, I).Style.ForeColor = Color.White
                Next J
            End If
        Next

    End Sub

    Private Sub BtnLst_Click(sender As Object, e As EventArgs) Handles BtnLst.Click
        ' The export folder is created one level at a time before the file name is built.
        If My.Computer.FileSystem.DirectoryExists("c:\drasara") = False Then
            My.Computer.FileSystem.CreateDirectory("c:\drasara")
        End If
        If My.Computer.FileSystem.DirectoryExists("c:\drasara\doc") = False Then
            My.Computer.FileSystem.CreateDirectory("c:\drasara\doc")
        End If

        Dim szFile = ""
        ' Stamp made of four-digit year, then two-digit month and day, "T", then
        ' hour_minute_second with two digits each. For example, 9:05:07 ends in "T09_05_07", so
        ' exports made in different seconds get different names.
        Dim szFecha As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFecha = szFecha & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        ' If the mode matches neither constant, szFile stays "" when it is passed on.
        Select Case iFormatoProcedencia
            Case FORMATO_RESULTADOS_RESUMEN
                szFile = "c:\drasara\doc\ResumenResultadoEmvios_" & szFecha & ".xls"
            Case FORMATO_RESULTADOS_DETALLE
                szFile = "c:\drasara\doc\DetalleResultadoEmvios_" & szFecha & ".xls"
        End Select

        SacarListadoExcel(DG1, szFile)

        MsgBox("Resultados listados en el archivo: " & szFile, MsgBoxStyle.Information, "Atención")
    End Sub

    Public Sub SacarResultadosDetalle()
        Dim szSql As String
        ' Takes ENV.* plus the two names. The client and competition links appended below act as
        ' inner joins, so a send without a matching client or competition row is not listed.
        szSql = "SELECT ENV.*, COM.nbCompe, CLI.nbCliente FROM Envios_Envios ENV, Competiciones COM, Clientes CLI"
        szSql = szSql & " WHERE HoraEnvio <= ?"
        szSql = szSql & " AND HoraEnvio >= ?"

        If MaquinasSel <> "" Then szSql = szSql & " AND Maquina IN " & MaquinasSel

        ' Same errors-only rule as the summary: the selections are dropped and only failed sends
        ' stay.
        If bSoloErrores = False Then
            If ClientesSel <> "" Then szSql = szSql & " AND CLI.idCliente IN " & ClientesSel
            If ProductosSel <> "" Then szSql = szSql & " AND siglasProducto IN " & ProductosSel
            If CompeticionesSel <> "" Then szSql = szSql & " AND COM.idCompe IN " & CompeticionesSel
        Else
            szSql = szSql & " AND Resultado <> 0"
        End If

        szSql = szSql & "  AND ENV.idCliente = CLI.idCliente"

        szSql = szSql & "  AND ENV.idCompe = COM.idCompe"

        ' Sorted by send start time, one row per send, with no grouping.
        szSql = szSql & " ORDER BY HoraInicioEnvio"


        Dim Tabla As New DataTable

        Try
            Dim DAdapter As New OdbcDataAdapter(szSql, odbcMysql)
            ' Positional again: the upper bound first for "<=", then the lower bound for ">=".
            DAdapter.SelectCommand.Parameters.AddWithValue("?", FechaHasta)
            DAdapter.SelectCommand.Parameters.AddWithValue("?", FechaDesde)
            DAdapter.Fill(Tabla)
            DAdapter.Dispose()
        Catch EX As Exception
            MsgBox("CargarCompeticiones, Error accediendo Base de datos, no se puee sacar lista de Competiciones. " & EX.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        Dim I As Integer
        For I = 0 To Tabla.Rows.Count - 1
            Dim row As New DataGridViewRow
            Dim cell As DataGridViewCell

            ' Maquina
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("Maquina"))
            row.Cells.Add(cell)

            ' Cliente
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("nbCliente"))
            row.Cells.Add(cell)

            ' Servicio
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("Servicio"))
            row.Cells.Add(cell)

            ' H.Ini
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("HoraInicioEnvio"))
            row.Cells.Add(cell)

            ' H.Fin
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("HoraEnvio"))
            row.Cells.Add(cell)

            ' Result
            cell = New DataGridViewTextBoxCell
            ' Zero shows OK; any other Resultado value shows ERROR.
            If Tabla.Rows(I)("Resultado") = 0 Then
                cell.Value = "OK"
            Else
                cell.Value = "ERROR"
            End If
            row.Cells.Add(cell)

            ' T.Envio
            cell = New DataGridViewTextBoxCell
            Select Case Tabla.Rows(I)("TipoEnvio")
                Case 1
                    cell.Value = "FTP"
                Case 2
                    cell.Value = "HTTP"
                Case 4
                    cell.Value = "SFTP"
                Case 5
                    cell.Value = "HTTP(V)"
                Case 6
                    cell.Value = "HTTP(P)"
                Case 7
                    cell.Value = "HTTP(C)"
                Case Else
                    cell.Value = ""
            End Select
            row.Cells.Add(cell)

            ' Respuesta
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("Respuesta"))
            row.Cells.Add(cell)

            ' idCompe
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("idCompe"))
            row.Cells.Add(cell)

            ' nbCompe
            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(Tabla.Rows(I)("nbCompe"))
            row.Cells.Add(cell)

            ' Id.Ficheroenviado
            cell = New DataGridViewTextBoxCell
            ' The eleventh cell lands in the hidden column 10, which the file handlers read.
            cell.Value = Trim(Tabla.Rows(I)("idFicheroEnviado"))
            row.Cells.Add(cell)

            DG1.Rows.Add(row)

        Next

        Tabla = Nothing
        ' Added after the rows, so it takes index 11, and every row shows the fixed "Ver archivo"
        ' text as its button label.
        Dim column As New DataGridViewButtonColumn()
        DG1.Columns.Add(column)

        column.HeaderText = "Ver archivos"
        column.Text = "Ver archivo"
        column.Name = "btn"
        column.UseColumnTextForButtonValue = True

    End Sub

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim iCurrentRow As Integer
        Dim szFileOut As String
        Dim szFileTmp As String

        ' Double-clicks do nothing in summary mode.
        Select Case iFormatoProcedencia
            Case FORMATO_RESULTADOS_RESUMEN
                ' "Resumen/ Exito"

            Case FORMATO_RESULTADOS_DETALLE
                ' "Resultados
                Dim Proceso As System.Diagnostics.Process

                Try
                    ' Uses the current row rather than e.RowIndex. An exception, such as one from
                    ' having no current row, is caught and shown.
                    iCurrentRow = DG1.CurrentRow.Index
                    Dim idArchivo As String = Trim(DG1(10, iCurrentRow).Value)
                    ' The service column text is used as the file name. RutaDentroDe checks it
                    ' first, and the file is started with its associated program only when
                    ' GetArchivoEnviado returns True.
                    szFileOut = Trim(DG1(2, iCurrentRow).Value)
                    szFileTmp = "c:\drasara\Tmp\" & szFileOut

                    If RutaDentroDe("c:\drasara\Tmp\", szFileOut) AndAlso GetArchivoEnviado(idArchivo, szFileTmp) Then
                        Proceso = New System.Diagnostics.Process()
                        Proceso = Process.Start(szFileTmp)
                    End If

                Catch ex As Exception
                    MsgBox("Error al abrir el archivo enviado. " & ex.Message, MsgBoxStyle.Critical, "Atención")

                End Try
        End Select
    End Sub

    Private Sub DG1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick
        Select Case iFormatoProcedencia
            Case FORMATO_RESULTADOS_RESUMEN
                ' "Resumen/ Exito"
            Case FORMATO_RESULTADOS_DETALLE
                Try
                    Dim iCurrentRow As Integer
                    Dim j As Int16
                    Dim newColor As Color

                    ' Column 11 is the button column appended by SacarResultadosDetalle. A click
                    ' in any other column selects the row instead.
                    If DG1.CurrentCell.ColumnIndex <> 11 Then

                        iCurrentRow = DG1.CurrentRow.Index

                        ' The old row is bounds-checked because it may no longer exist, and it is
                        ' set to white, not back to any earlier color.
                        If OldSelRow > -1 AndAlso OldSelRow < DG1.Rows.Count Then
                            newColor = Color.White
                            For j = 0 To DG1.Columns.Count - 1
                                DG1(j, OldSelRow).Style.BackColor = newColor
                            Next

                        End If
                        ' Stored before painting so the next click can clear this row.
                        OldSelRow = iCurrentRow

                        For j = 0 To DG1.Columns.Count - 1
                            DG1(j, iCurrentRow).Style.BackColor = Color.Yellow
                        Next

                    Else

                        Dim idArchivo As String
                        Dim szFileOut As String
                        Dim Proceso As System.Diagnostics.Process

                        Try
                            ' Same retrieval as a double-click. The folder check receives the bare
                            ' name, while GetArchivoEnviado receives the full temporary path.
                            iCurrentRow = DG1.CurrentRow.Index
                            idArchivo = Trim(DG1(10, iCurrentRow).Value)
                            szFileOut = Trim(DG1(2, iCurrentRow).Value)
                            szFileOut = "c:\drasara\Tmp\" & szFileOut

                            If RutaDentroDe("c:\drasara\Tmp\", Trim(DG1(2, iCurrentRow).Value)) AndAlso GetArchivoEnviado(idArchivo, szFileOut) Then
                                Proceso = New System.Diagnostics.Process()
                                Proceso = Process.Start(szFileOut)
                            End If


                        Catch ex As Exception
                            MsgBox("Error al abrir el archivo enviado. " & ex.Message, MsgBoxStyle.Critical, "Atención")
                        End Try

                    End If
                Catch ex As Exception
                    MsgBox("Error al seleccionar la fila. " & ex.Message, MsgBoxStyle.Critical, "Atención")

                End Try

        End Select


    End Sub

    Private Sub Btn2_Click(sender As Object, e As EventArgs) Handles Btn2.Click
        Dim i As Integer
        Dim idArchivo As String
        Dim szFileOut As String

        ' Drive-relative folder ending in the day as yyyyMMdd. CrearDirectoriosNecesarios creates
        ' it under "c:", then it is made absolute with a trailing backslash.
        Dim szPath As String = "\drasara\doc\"
        szPath = szPath & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        szPath = szPath & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szPath = szPath & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        CrearDirectoriosNecesarios("c:", szPath)
        szPath = "c:" & szPath & "\"
        Me.Cursor = Cursors.WaitCursor

        For i = 0 To DG1.RowCount - 1
            idArchivo = Trim(DG1(10, i).Value)
            szFileOut = Trim(DG1(2, i).Value)
            ' Puts the file id before the extension so sends with the same name do not overwrite
            ' each other: "Datos.Xml" with id 57 becomes "Datos_57.Xml". Replace compares
            ' case-sensitively by default, so a name ending ".xml" gets no id.
            szFileOut = Replace(szFileOut, ".Xml", "_" & idArchivo & ".Xml")

            ' Names that would leave the folder are skipped without notice. The result of
            ' GetArchivoEnviado is not checked, so the final message names the folder whatever
            ' happened.
            If RutaDentroDe(szPath, szFileOut) Then GetArchivoEnviado(idArchivo, szPath & szFileOut)
        Next i
        Me.Cursor = Cursors.Default
        MsgBox("Archivos salvados en: " & szPath, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Atención")

    End Sub

    ''' <summary>
    ''' True only when szNombre, combined onto szBase, resolves strictly inside it (from 026's FrmRes):
    ''' "..\doc\x.xml" or an invalid name gives False, so no extracted file is written outside the folder.
    ''' </summary>
    Private Function RutaDentroDe(ByVal szBase As String, ByVal szNombre As String) As Boolean
        Try
            ' Con "." la carpeta se normaliza igual que la ruta de abajo (Mono con MONO_IOMAP solo cambia \ por / al normalizar)
            Dim szRaiz As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(szBase, "."))
            ' The trailing separator keeps a sibling folder such as "Tmp2" from passing a prefix
            ' test meant for "Tmp".
            If Not szRaiz.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then szRaiz = szRaiz & System.IO.Path.DirectorySeparatorChar
            ' Combine returns szNombre alone when it is rooted, so an absolute name like "d:\x" is
            ' judged by its own location. GetFullPath collapses ".." segments before the test.
            Dim szRuta As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(szRaiz, szNombre))
            ' The length test rejects names that resolve to the folder itself, such as "" or ".".
            Return szRuta.StartsWith(szRaiz, StringComparison.OrdinalIgnoreCase) AndAlso szRuta.Length > szRaiz.Length
        Catch ex As Exception
            ' Any name GetFullPath cannot resolve, for instance one with invalid characters,
            ' counts as outside the folder.
            Return False
        End Try
    End Function

End Class

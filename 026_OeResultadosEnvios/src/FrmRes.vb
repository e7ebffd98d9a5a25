' Shows the results of sends in a grid, in one of two layouts picked on load by
' iFormatoProcedencia: 1000 gives one summary row per distinct service, machine, competition,
' client, product and send type, and 1001 gives one row per send. Both loaders build their SQL
' from the shared date range and selection strings, read it through ADODB recordsets on bdMySQL,
' and add cells in the same order as the headers set just before them. In the detail layout a
' hidden column 10 carries each send's file id. The click handlers and Btn2 pass that id, with the
' column 2 value as file name, to GetArchivoEnviado once RutaDentroDe accepts the target path.
' BtnLst hands the grid of either layout to SacarListadoExcel.
Imports ADODB
Imports System.globalization

Public Class FrmRes
    ''' <summary>
    ''' Index of the detail row last painted yellow, so the next click can repaint it white; -1
    ''' means none, and PonerCabecerasDetalle resets it before any row exists.
    ''' </summary>
    Dim OldSelRow As Integer

    Private Sub FrmRes_Load(ByVal sender As Object, _
                      ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        ' Hidden by default because Btn2 reads column 10 as a file id, which only the 1001 layout
        ' holds; in the 1000 layout column 10 is the send method.
        Btn2.Visible = False

        Me.Cursor = Cursors.WaitCursor

        ' Headers come first because each loader adds rows with exactly as many cells as the
        ' columns set here. Any other code leaves the grid with no columns and no rows.
        Select Case (iFormatoProcedencia)
            Case 1000
                Call PonerCabecerasResumen()
                Call SacarResultadosResumen()
                ' Runs after loading since it reads cells 7 and 8 of rows already in the grid.
                Call MarcarErrores()
            Case 1001
                Call PonerCabecerasDetalle()
                Call SacarResultadosDetalle()
                Btn2.Visible = True
        End Select

        Me.Cursor = Cursors.Default

    End Sub
    Public Sub PonerCabecerasResumen()
        ' Thirteen columns, matching the thirteen cells each summary row gets in
        ' SacarResultadosResumen; columns 7 and 8 are the ones MarcarErrores compares.
        DG1.ColumnCount = 13


        DG1.AllowUserToAddRows = False
        ' Rows can be deleted from the grid even though cells are read-only; the click handler
        ' checks OldSelRow against Rows.Count so a deleted row does not leave it pointing past the
        ' end.
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = True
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
        OldSelRow = -1

        ' Eleven data columns; SacarResultadosDetalle later appends a button column, which becomes
        ' index 11, the column the mouse click handler treats as a request to open the file.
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
        ' Named as well, so the column can be reached by name besides index 10, which the handlers
        ' and Btn2 use.
        DG1.Columns(10).Name = "idFicheroEnviado"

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
        DG1.Columns(10).Width = 0
        ' Hidden, yet still holding one file id per row for the handlers and Btn2.
        DG1.Columns(10).Visible = False

    End Sub
    Public Sub SacarResultadosResumen()
        Dim NuevaCelda As System.Windows.Forms.DataGridViewCell
        Dim fila As System.Windows.Forms.DataGridViewRow
        Dim rsAux As ADODB.Recordset
        Dim rsAux2 As ADODB.Recordset
        Dim Sql As String

        ' DISTINCT gives one summary row per combination of these columns, so a service sent with
        ' two send types or to two clients appears twice.
        Sql = "SELECT DISTINCT idServicio, Servicio, Maquina, idCompe, idCliente, SiglasProducto, TipoEnvio FROM Envios_Envios"
        Sql = Sql & " WHERE HoraEnvio <= '" & FechaHasta & "'"

        Sql = Sql & " AND HoraEnvio >= '" & FechaDesde & "'"

        ' Each selection string is appended right after IN, so it must already be a parenthesised
        ' list; an empty string means no filter.
        If MaquinasSel <> "" Then Sql = Sql & " AND Maquina IN " & MaquinasSel

        ' In errors-only mode the client, product and competition selections are ignored and only
        ' combinations with at least one failed send (Resultado not 0) are read.
        If Not bSoloErrores Then
            If ClientesSel <> "" Then Sql = Sql & " AND idCliente IN " & ClientesSel
            If ProductosSel <> "" Then Sql = Sql & " AND siglasProducto IN " & ProductosSel
            If CompeticionesSel <> "" Then Sql = Sql & " AND idCompe IN " & CompeticionesSel
        Else
            Sql = Sql & " AND Resultado <> 0"
        End If

        Sql = Sql & " ORDER BY HoraEnvio"
        Try
            rsAux2 = New Recordset
            rsAux2.Open(Sql, bdMySQL)
            ' For each combination a second query fetches display names; when the competition,
            ' product, client or sport concept (Conceptos of idTipo 4 matching the competition's
            ' idDeporte) has no match, rsAux is empty and the combination gives no grid row.
            Do While Not rsAux2.EOF
                Sql = " SELECT CLI.nbCliente, PRO.nbProducto, COM.nbCompe, COM.idDeporte, CON.nbConcepto FROM Productos PRO, Clientes CLI, Competiciones COM, Conceptos CON"
                Sql = Sql & " WHERE COM.idCompe = " & Trim(rsAux2.Fields("idCompe").Value)
                Sql = Sql & " AND PRO.siglasProducto = '" & Replace(Trim(rsAux2.Fields("siglasProducto").Value), "'", "''") & "'"
                Sql = Sql & " AND CLI.idCliente = " & Trim(rsAux2.Fields("idCliente").Value)
                Sql = Sql & " AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
                rsAux = New Recordset
                rsAux.Open(Sql, bdMySQL)
                If Not rsAux.EOF Then
                    ' Fills the shared strResumenResultado with counts and times that the
                    ' following lines read back, so nothing may change it in between.
                    Call GetResumenServicio(rsAux2.Fields("idServicio").Value, Trim(rsAux2.Fields("Maquina").Value), Trim(rsAux2.Fields("Servicio").Value))
                    ' In errors-only mode a row is kept only while the last error is later than
                    ' the last OK. The test compares text, so it orders correctly only for
                    ' timestamps of one fixed-width form: last error 10:05 against last OK 09:50
                    ' keeps the row, and an empty last error never does.
                    If (Not bSoloErrores Or (bSoloErrores And (strResumenResultado.HoraUltErr > strResumenResultado.HoraUltOK))) Then
                        fila = New System.Windows.Forms.DataGridViewRow()
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(rsAux2.Fields("Maquina").Value)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(rsAux.Fields("nbCliente").Value)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(rsAux2.Fields("Servicio").Value)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = strResumenResultado.HoraIni
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = strResumenResultado.HoraFin
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(strResumenResultado.NOk)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(strResumenResultado.NErr)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(strResumenResultado.HoraUltErr)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(strResumenResultado.HoraUltOK)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(rsAux.Fields("nbCompe").Value)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()

                        ' TipoEnvio 1 shows FTP, 2 shows HTTP, anything else a blank cell, so the
                        ' row still gets thirteen cells.
                        Select Case (rsAux2.Fields("TipoEnvio").Value)
                            Case 1
                                NuevaCelda.Value = "FTP"
                            Case 2
                                NuevaCelda.Value = "HTTP"
                            Case Else
                                NuevaCelda.Value = ""
                        End Select

                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(rsAux.Fields("nbConcepto").Value)
                        fila.Cells.Add(NuevaCelda)
                        NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                        NuevaCelda.Value = Trim(rsAux.Fields("nbProducto").Value)
                        fila.Cells.Add(NuevaCelda)
                        DG1.Rows.Add(fila)

                    End If
                End If

                ' Each lookup recordset is closed before the next combination, so only one is open
                ' per pass.
                rsAux.Close()
                rsAux = Nothing

                rsAux2.MoveNext()
            Loop
            rsAux2.Close()
            rsAux2 = Nothing

        Catch ex As Exception
            ' On failure each recordset is closed only if open, the whole exception is shown, and
            ' rows added so far stay in the grid.
            If rsAux IsNot Nothing AndAlso rsAux.State = CInt(ObjectStateEnum.adStateOpen) Then rsAux.Close()
            If rsAux2 IsNot Nothing AndAlso rsAux2.State = CInt(ObjectStateEnum.adStateOpen) Then rsAux2.Close()
            MsgBox(ex.ToString, vbCritical, "Atención")
        End Try

    End Sub
    ''' <summary>
    ''' Two aggregate queries joined by UNION ALL: the first row counts OK sends (Resultado 0) and
    ''' the second failed ones, both for this service, machine and name within the date range. An
    ''' aggregate without GROUP BY returns a row even when nothing matches, with a count of 0 and '
    ''' ' for the times, which Trim turns into an empty string; the code reads the second row after
    ''' MoveNext.
    ''' </summary>
    Public Sub GetResumenServicio(ByVal idServicio As Integer, _
                                  ByVal szMaquina As String, _
                                  ByVal szServicio As String)
        Dim rsAux As ADODB.Recordset
        Dim Sql As String

        Sql = "SELECT IFNULL(COUNT(idServicio), 0) as C1"
        Sql = Sql & ",  IFNULL(MAX(HoraEnvio), ' ' ) as HFIN"
        Sql = Sql & ", IFNULL(MIN(HoraEnvio), ' ' ) as HINI"
        Sql = Sql & " FROM Envios_Envios "
        Sql = Sql & " WHERE idServicio = " & Trim(idServicio)
        Sql = Sql & " AND Maquina = '" & Replace(szMaquina, "'", "''") & "'"
        Sql = Sql & " AND Servicio = '" & Replace(szServicio, "'", "''") & "'"
        ' BETWEEN includes both ends, the same range the loaders express with >= and <=.
        Sql = Sql & " AND HoraEnvio BETWEEN '" & FechaDesde & "' AND '" & FechaHasta & "'"

        Sql = Sql & " AND Resultado = 0"
        Sql = Sql & " UNION ALL "
        Sql = Sql & "SELECT IFNULL(COUNT(idServicio), 0) as C1"
        Sql = Sql & ",  IFNULL(MAX(HoraEnvio), ' ' ) as HFIN"
        Sql = Sql & ", IFNULL(MIN(HoraEnvio), ' ' ) as HINI"
        Sql = Sql & " FROM Envios_Envios "
        Sql = Sql & " WHERE idServicio = " & Trim(idServicio)
        Sql = Sql & " AND Maquina = '" & Replace(szMaquina, "'", "''") & "'"
        Sql = Sql & " AND Servicio = '" & Replace(szServicio, "'", "''") & "'"
        Sql = Sql & " AND HoraEnvio BETWEEN '" & FechaDesde & "' AND '" & FechaHasta & "'"

        Sql = Sql & " AND Resultado <> 0"

        rsAux = New Recordset
        rsAux.Open(Sql, bdMySQL)
        If Not rsAux.EOF Then
            ' From the OK row, its latest time is both the last OK and the provisional end, and
            ' its earliest time is the provisional start.
            strResumenResultado.NOk = rsAux.Fields("C1").Value
            strResumenResultado.HoraUltOK = Trim(rsAux.Fields("HFIN").Value)
            strResumenResultado.HoraIni = Trim(rsAux.Fields("HINI").Value)
            strResumenResultado.HoraFin = Trim(rsAux.Fields("HFIN").Value)

            rsAux.MoveNext()

            strResumenResultado.NErr = rsAux.Fields("C1").Value
            strResumenResultado.HoraUltErr = Trim(rsAux.Fields("HFIN").Value)
            ' The start moves to the earliest error when that is earlier or when there were no
            ' OKs, but never to a blank. Example: OKs at 10:00 and 10:30 and one error at 09:45
            ' give start 09:45, end 10:30, NOk 2 and NErr 1.
            If ((strResumenResultado.HoraIni > Trim(rsAux.Fields("HINI").Value)) Or (strResumenResultado.HoraIni = "")) And (Trim(rsAux.Fields("HINI").Value) <> "") Then strResumenResultado.HoraIni = Trim(rsAux.Fields("HINI").Value)
            ' The end moves to the latest error only if later; a blank error time never wins,
            ' since no text sorts below the empty string.
            If strResumenResultado.HoraFin < Trim(rsAux.Fields("HFIN").Value) Then strResumenResultado.HoraFin = Trim(rsAux.Fields("HFIN").Value)

        Else
            ' Zero counts and blank times, so values from the previous service are not carried
            ' over.
            strResumenResultado.NOk = 0
            strResumenResultado.NErr = 0
            strResumenResultado.HoraUltOK = ""
            strResumenResultado.HoraUltErr = ""
            strResumenResultado.HoraIni = ""
            strResumenResultado.HoraFin = ""
        End If
        rsAux.Close()
        rsAux = Nothing

    End Sub
    ''' <summary>
    ''' Paints a summary row white on red when its last error (column 7) sorts after its last OK
    ''' (column 8), the same text test as the errors-only filter. A service with errors but no OK
    ''' has an empty column 8 and is marked; one with no errors never is.
    ''' </summary>
    Public Sub MarcarErrores()
        Dim i As Short
        Dim j As Short

        For i = 0 To DG1.Rows.Count - 1
            If (Trim(DG1.Item(7, i).Value) > Trim(DG1.Item(8, i).Value)) Then
                For j = 0 To DG1.ColumnCount - 1
                    DG1.Item(j, i).Style.BackColor = Color.Red
                    DG1.Item(j, i).Style.ForeColor = Color.White
                Next j
            End If
        Next i

    End Sub
    Private Sub BtnLst_Click(ByVal sender As System.Object, _
                      ByVal e As System.EventArgs) Handles BtnLst.Click
        Dim szFich As String
        Dim szDate As String

        ' Creates the output folder one level at a time, parent first, before the export writes
        ' into it.
        If Not My.Computer.FileSystem.DirectoryExists("c:\drasara") Then My.Computer.FileSystem.CreateDirectory("c:\drasara")
        If Not My.Computer.FileSystem.DirectoryExists("c:\drasara\doc") Then My.Computer.FileSystem.CreateDirectory("c:\drasara\doc")

        szFich = ""
        ' Local timestamp as yyyyMMdd, then T, then hour, minute and second joined by underscores;
        ' 09:05:07 gives T09_05_07, so exports made in different seconds get different files.
        szDate = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & _
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & _
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & _
                "T" & _
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & _
                "_" & _
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & _
                "_" & _
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' The file name prefix follows the layout on show.
        Select Case (iFormatoProcedencia)
            Case 1000
                szFich = "c:\drasara\doc\ResumenResultadoEmvios_" + szDate + ".xls"
            Case 1001
                szFich = "c:\drasara\doc\DetalleResultadoEmvios_" + szDate + ".xls"
        End Select

        Call SacarListadoExcel(DG1, szFich)
        MsgBox("Resultados listados en el archivo: " & szFich, vbInformation, "Atención")

    End Sub
    Public Sub SacarResultadosDetalle()
        Dim NuevaCelda As System.Windows.Forms.DataGridViewCell
        Dim fila As System.Windows.Forms.DataGridViewRow
        Dim rsAux As ADODB.Recordset
        Dim Sql As String

        ' Joins each send with its competition and client through the WHERE clause, so a send
        ' whose client or competition has no row is left out; ENV.* supplies the result, response
        ' and file id columns read below.
        Sql = "SELECT ENV.*, COM.nbCompe, CLI.nbCliente FROM Envios_Envios ENV, Competiciones COM, Clientes CLI"
        Sql = Sql & " WHERE HoraEnvio <= '" & FechaHasta & "'"
        Sql = Sql & " AND HoraEnvio >= '" & FechaDesde & "'"

        If MaquinasSel <> "" Then Sql = Sql & " AND Maquina IN " & MaquinasSel

        ' As in the summary, errors-only mode drops the client, product and competition
        ' selections.
        If Not bSoloErrores Then
            If ClientesSel <> "" Then Sql = Sql & " AND CLI.idCliente IN " & ClientesSel
            If ProductosSel <> "" Then Sql = Sql & " AND siglasProducto IN " & ProductosSel
            If CompeticionesSel <> "" Then Sql = Sql & " AND COM.idCompe IN " & CompeticionesSel
        Else
            Sql = Sql & " AND Resultado <> 0"
        End If

        Sql = Sql & "  AND ENV.idCliente = CLI.idCliente"
        Sql = Sql & "  AND ENV.idCompe = COM.idCompe"
        ' Rows come in order of send start, not of send time.
        Sql = Sql & " ORDER BY HoraInicioEnvio"
        Try
            rsAux = New Recordset
            rsAux.Open(Sql, bdMySQL)
            Do While Not rsAux.EOF
                fila = New System.Windows.Forms.DataGridViewRow()
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()

                NuevaCelda.Value = Trim(rsAux.Fields("Maquina").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("nbCliente").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("Servicio").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("HoraInicioEnvio").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("HoraEnvio").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                ' Resultado 0 shows as OK and any other value as ERROR, the same split the summary
                ' counts use.
                If rsAux.Fields("Resultado").Value = 0 Then
                    NuevaCelda.Value = "OK"
                Else
                    NuevaCelda.Value = "ERROR"
                End If
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()


                Select Case (rsAux.Fields("TipoEnvio").Value)
                    Case 1
                        NuevaCelda.Value = "FTP"
                    Case 2
                        NuevaCelda.Value = "HTTP"
                    Case Else
                        NuevaCelda.Value = ""
                End Select

                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("Respuesta").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("idCompe").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCelda.Value = Trim(rsAux.Fields("nbCompe").Value)
                fila.Cells.Add(NuevaCelda)
                NuevaCelda = New System.Windows.Forms.DataGridViewTextBoxCell()
                ' The eleventh cell fills the hidden idFicheroEnviado column that the handlers
                ' read at index 10.
                NuevaCelda.Value = Trim(rsAux.Fields("idFicheroEnviado").Value)
                fila.Cells.Add(NuevaCelda)

                DG1.Rows.Add(fila)

                rsAux.MoveNext()
            Loop
            rsAux.Close()
            rsAux = Nothing

            ' The button column is added after the rows so it lands at index 11; rows already
            ' present get a button cell, each captioned with btn.Text because
            ' UseColumnTextForButtonValue is set.
            Dim btn As New DataGridViewButtonColumn
            DG1.Columns.Add(btn)
            btn.HeaderText = "Ver archivos"
            btn.Text = "Ver archivo"
            btn.Name = "btn"
            btn.UseColumnTextForButtonValue = True

        Catch ex As Exception
            ' An error here also skips adding the button column, so any rows already loaded have
            ' no button.
            MsgBox(ex.ToString, vbCritical, "Atención")
        End Try

    End Sub
    ''' <summary>
    ''' The file is extracted to c:\drasara\Tmp under the name in column 2, then opened with the
    ''' program Windows associates with it. Errors are swallowed.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim szIdFichero As String
        Dim Fichero As String
        Dim szFich2 As String

        ' The summary layout does nothing on double-click.
        Select Case (iFormatoProcedencia)
            Case 1000
            Case 1001
                Try
                    Dim Sel As Short

                    ' The row comes from CurrentRow rather than from e, so it is the row holding
                    ' the current cell.
                    Sel = DG1.CurrentRow.Index
                    szIdFichero = Trim(DG1.Item(10, Sel).Value)
                    Fichero = Trim(DG1.Item(2, Sel).Value)
                    szFich2 = "c:\drasara\Tmp\" & Fichero
                    ' The name check runs first, so GetArchivoEnviado is never called for a name
                    ' that would land outside the Tmp folder, and the file is opened only when
                    ' that call returns True.
                    If RutaDentroDe("c:\drasara\Tmp\", Fichero) AndAlso GetArchivoEnviado(szIdFichero, szFich2) Then
                        Dim proceso = New Process()
                        Dim fichero2 As String

                        fichero2 = szFich2
                        Process.Start(fichero2)
                    End If
                Catch ex As Exception

                End Try
        End Select

    End Sub

    Private Sub DG1_CellMouseClick(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick
        Dim Sel As Short
        Dim BkColor As Color
        Dim i As Short
        Dim szIdFichero As String
        Dim Fichero As String
        Dim szFich2 As String
        Dim Col As Short

        Select Case (iFormatoProcedencia)
            Case 1000
            Case 1001

                Try
                    ' Column 11 is the button column added by SacarResultadosDetalle; a click in
                    ' any other column only moves the yellow highlight.
                    Col = DG1.CurrentCell.ColumnIndex

                    If Col <> 11 Then
                        Sel = DG1.CurrentRow.Index
                        ' The old row is repainted white only if its index is still inside the
                        ' grid, since rows can be deleted.
                        If OldSelRow > -1 AndAlso OldSelRow < DG1.Rows.Count Then
                            BkColor = Color.White
                            For i = 0 To DG1.Columns.Count - 1
                                DG1.Item(i, OldSelRow).Style.BackColor = BkColor
                            Next i
                        End If
                        ' The new row is recorded before it is painted, so the next click knows
                        ' which row to clear.
                        OldSelRow = Sel
                        For i = 0 To DG1.Columns.Count - 1
                            DG1.Item(i, Sel).Style.BackColor = Color.Yellow
                        Next i
                    Else

                        Try
                            ' Same retrieval as a double-click: file id from hidden column 10,
                            ' name from column 2, extracted into the Tmp folder and opened, with
                            ' errors ignored.
                            Sel = DG1.CurrentRow.Index
                            szIdFichero = Trim(DG1.Item(10, Sel).Value)
                            Fichero = Trim(DG1.Item(2, Sel).Value)
                            szFich2 = "c:\drasara\Tmp\" & Fichero
                            If RutaDentroDe("c:\drasara\Tmp\", Fichero) AndAlso GetArchivoEnviado(szIdFichero, szFich2) Then
                                Dim proceso = New Process()
                                Dim fichero2 As String

                                fichero2 = szFich2
                                Process.Start(fichero2)
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                Catch ex As Exception

                End Try
        End Select


    End Sub

    ''' <summary>
    ''' Saves every listed file into c:\drasara\doc\yyyyMMdd\. The file id is inserted before
    ''' ".Xml", so repeated sends of one name do not overwrite each other. For example, "Liga.Xml"
    ''' with id 57 becomes "Liga_57.Xml".
    ''' </summary>
    Private Sub Btn2_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles Btn2.Click
        Dim i As Short
        Dim szIdFichero As String
        Dim Fichero As String
        Dim szFich2 As String
        Dim szFich As String

        ' The folder path is built without the drive so CrearDirectoriosNecesarios can create it
        ' under c:, and then the drive and a trailing backslash are added.
        szFich = "\drasara\doc\"
        szFich = szFich & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        szFich = szFich & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szFich = szFich & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        Call CrearDirectoriosNecesarios("c:", szFich)

        szFich = "c:" & szFich & "\"
        Me.Cursor = Cursors.WaitCursor
        ' Each row still in the grid is saved, so rows the user deleted are skipped.
        For i = 0 To DG1.RowCount - 1
            szIdFichero = Trim(DG1.Item(10, i).Value)
            Fichero = Trim(DG1.Item(2, i).Value)
            ' Replace compares case-sensitively by default, so a name ending in .xml or .XML keeps
            ' its name without the id.
            Fichero = Replace(Fichero, ".Xml", "_" & szIdFichero & ".Xml")
            szFich2 = szFich & Fichero
            ' A name that would resolve outside the dated folder is skipped without notice, and
            ' the closing message names the folder whatever each save returned.
            If RutaDentroDe(szFich, Fichero) Then Call GetArchivoEnviado(szIdFichero, szFich2)
        Next i
        Me.Cursor = Cursors.Default
        MsgBox("Archivos salvados en: " & szFich, vbInformation, "Atención")
    End Sub

    ''' <summary>
    ''' True only when szNombre, combined onto szBase, resolves strictly inside it. For example,
    ''' "..\doc\x.xml" resolves to c:\drasara\doc\x.xml and gives False. Any exception, such as
    ''' invalid path characters, also gives False.
    ''' </summary>
    Private Function RutaDentroDe(ByVal szBase As String, ByVal szNombre As String) As Boolean
        Try
            Dim szRaiz As String = System.IO.Path.GetFullPath(szBase)
            ' The trailing separator stops a sibling such as c:\drasara\Tmp2 from matching the
            ' prefix c:\drasara\Tmp.
            If Not szRaiz.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then szRaiz = szRaiz & System.IO.Path.DirectorySeparatorChar
            ' Combine followed by GetFullPath resolves '.' and '..' segments; an absolute szNombre
            ' such as d:\x.xml replaces the base entirely and so fails the prefix test.
            Dim szRuta As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(szRaiz, szNombre))
            ' The length test rejects an empty name, which resolves to the base folder itself.
            Return szRuta.StartsWith(szRaiz, StringComparison.OrdinalIgnoreCase) AndAlso szRuta.Length > szRaiz.Length
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

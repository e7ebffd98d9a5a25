' Reads a results table pasted from the clipboard into a 51-column grid, lets the user say which
' grid column holds the position, name, country, result and medal, then checks each row, enriches
' it and saves it. Paste fills dgv. The check button validates the rows and writes the looked-up
' country and classification codes into helper grid columns, whose indexes live in the shared
' COL_FLEXRES_ globals. Save reads those helper columns back, so it relies on a successful check
' having run on the current grid contents. The form shares state with the rest of the program
' through globals such as iProcedencia_Menu, strPruebaSel, strStatsResult, bActualizar and the
' country-dialog variables.
Imports System.Data.Odbc
Public Class frmExcel
    Inherits Form

    Private T_LINEA() As String

    ''' <summary>
    ''' Wired to btnPegar despite its name. The clipboard text is split on CR or LF with empty
    ''' entries dropped, so CRLF pairs and blank lines make no empty rows. Each line's tab-separated
    ''' fields go into columns 0, 1, 2 and onward of a new row. Example:
    ''' "1\tSMITH\tUSA\r\n2\tLEE\tKOR" gives two rows of three cells. A line with more than 51
    ''' fields throws; the message box shows the error, and the rows added before it stay in the
    ''' grid.
    ''' </summary>
    Private Sub btnCopiar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPegar.Click
        Dim o As Object
        o = Clipboard.GetDataObject()
        Dim fila As Integer = 0
        Dim col As Integer = 0
        ' Only the rows are cleared, so the 51 columns built at load time stay in place for every
        ' paste.
        dgv.Rows.Clear()
        Try
            Dim data As String() = System.Windows.Forms.Clipboard.GetText().Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To data.Length - 1
                Dim columns As String() = data(i).Split(ControlChars.Tab)
                dgv.Rows.Add()
                For Each [dato] As String In columns
                    dgv(col, dgv.Rows.Count - 1).Value = [dato]
                    col += 1
                Next
                fila += 1
                col = 0
            Next
            Select Case iProcedencia_Menu
                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmExcel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmExcel_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Default mapping for a results paste: position in column 0, then name, country, result,
        ' medal and observations in columns 1 to 5.
        Me.CenterToParent()

        Frame2.Visible = False

        ' The grid must have its numbered columns before anything is pasted, because the paste
        ' code writes cells by column index and never adds columns.
        Call Sacar_Cabeceras_Datagrid(dgv)
        txtColPto.Text = "0"
        txtColNom.Text = "1"
        txtColPais.Text = "2"
        txtColRes.Text = "3"
        TxtColMedalla.Text = "4"
        txtColObs.Text = "5"
        ' The points column is set to -9 and hidden, and nothing in this form reads it.
        txtColPun.Text = "-9"
        txtColPun.Visible = False
        Label11.Visible = False

        ' In athlete-list mode, -1 marks a field as absent. Only the name (column 0) and the
        ' country (column 1) are expected. The sport and modality combos must be filled so the
        ' check button can derive the sport id.
        If iProcedencia_Menu = FORMATO_PEGAR_DEPORTISTAS Then
            Frame2.Visible = True
            Call Cargar_Deportes_Olimpiada(Nothing, Me.cbDep, "C", iCodCampeonato, "(1,2,3,5)")
            Call Cargar_Conceptos(Nothing, Me.cbMod, 39, "C")

            ' idDeporte stays -1 until the check button maps the chosen modality.
            ' idTipoParticipante is not reset here and keeps whatever value it already had.
            strPruebaSel.idDeporte = -1
            strPruebaSel.idDeporte = -1

            txtColPto.Text = "-1"      'POSICION
            txtColNom.Text = "0"        'DEPORTISTA
            txtColPais.Text = "1"    'PAIS
            txtColRes.Text = "-1"        'MARCA
            TxtColMedalla.Text = "-1"
            txtColObs.Text = "-1"
            txtColPun.Text = "-9"
            txtColPun.Visible = False

            ' Sets the helper columns where the check writes the country code (37), the ISO id
            ' (38) and the classification code (31). All three fall inside the 0..50 range of the
            ' grid. In the other mode these globals keep the values they already hold.
            COL_FLEXRES_PAILOC_GARBETO = 37
            COL_FLEXRES_IDPAISLOC_ISO = 38
            COL_FLEXRES_IDCLFLOC = 31
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds dgv as 51 editable text columns named c0..c50, each titled with its own index, so
    ''' the user can read off the numbers to type into the column boxes.
    ''' </summary>
    Sub Sacar_Cabeceras_Datagrid(ByVal dataGrid As DataGridView)
        Dim Columnas(50) As DataGridViewColumn
        Dim x As Int16

        ' Existing columns are removed by the name "C" plus their index, so any earlier columns
        ' are expected to follow that index-based naming.
        If dataGrid.ColumnCount > 0 Then
            For x = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & (Trim(x)))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = False

        ' Columnas(50) has 51 slots, so UBound is 50 and the loop makes columns 0 to 50.
        For x = 0 To UBound(Columnas, 1)
            Columnas(x) = New DataGridViewTextBoxColumn()
            Columnas(x).Name = "c" & Trim(x)
            Columnas(x).Width = 100
        Next

        dataGrid.Columns.AddRange(Columnas)

        For x = 0 To UBound(Columnas, 1)
            dataGrid.Columns(x).HeaderText = Trim(x)
            dataGrid.Columns(x).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Next x

    End Sub

    ''' <summary>
    ''' In athlete mode the modality picks the participant type and an offset added to the sport id.
    ''' Modalities 1 to 3 give type 1 with offsets 0, 100 and 200; modalities 4 to 6 give type 3
    ''' with the same offsets. Example: sport indice 12 with modality 5 gives type 3 and idDeporte
    ''' 112. Any other modality leaves strPruebaSel unchanged. Save is enabled only when the check
    ''' passes.
    ''' </summary>
    Private Sub btnComprobar_Click(sender As Object, e As EventArgs) Handles btnComprobar.Click
        If iProcedencia_Menu = FORMATO_PEGAR_DEPORTISTAS Then
            If cbDep.SelectedIndex < 0 Then
                MsgBox("Hay que elegir un deporte.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            If cbMod.SelectedIndex < 0 Then
                MsgBox("Hay que elegir una modalidad.", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Select Case cbMod.SelectedItem.indice
                Case 1
                    strPruebaSel.idTipoParticipante = 1
                    strPruebaSel.idDeporte = cbDep.SelectedItem.indice
                Case 2
                    strPruebaSel.idTipoParticipante = 1
                    strPruebaSel.idDeporte = cbDep.SelectedItem.indice + 100
                Case 3
                    strPruebaSel.idTipoParticipante = 1
                    strPruebaSel.idDeporte = cbDep.SelectedItem.indice + 200
                Case 4
                    strPruebaSel.idTipoParticipante = 3
                    strPruebaSel.idDeporte = cbDep.SelectedItem.indice
                Case 5
                    strPruebaSel.idTipoParticipante = 3
                    strPruebaSel.idDeporte = cbDep.SelectedItem.indice + 100
                Case 6
                    strPruebaSel.idTipoParticipante = 3
                    strPruebaSel.idDeporte = cbDep.SelectedItem.indice + 200
            End Select

        End If

        If Comprobar_Datos_Pegados() = True Then
            btnGrabar.Enabled = True
        Else
            btnGrabar.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Returns True only when every row passes. Each early exit for an empty column box returns
    ''' False. A failing cell is painted red with white text, so the user can fix it and run the
    ''' check again. Besides checking, the function also writes the looked-up country and
    ''' classification codes into the helper columns that save later reads.
    ''' </summary>
    Function Comprobar_Datos_Pegados() As Boolean
        Comprobar_Datos_Pegados = False
        Dim sqlTmp As String
        Dim PaisBuscado As String
        Dim rsTmp As DataTable

        Dim ErroresPrueba As Boolean = False
        Me.Cursor = Cursors.WaitCursor
        Try
        ' The result is set to False here, so a failed country query that exits the function
        ' further down also reports failure.
        Comprobar_Datos_Pegados = ErroresPrueba

        If Trim(txtColPto.Text) = "" Then
            MsgBox("Debe de poner algún valor en la Columna PUESTO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(txtColNom.Text) = "" Then
            MsgBox("Debe de poner algún valor en la Columna DEPORTISTA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(txtColPais.Text) = "" Then
            MsgBox("Debe de poner algún valor en la Columna PAIS", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txtColRes.Text) = "" Then
            MsgBox("Debe de poner algún valor en la Columna RESULTADO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(txtColObs.Text) = "" Then
            MsgBox("Debe de poner algún valor en la Columna OBSERVACIONES", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(TxtColMedalla.Text) = "" Then
            MsgBox("Debe de poner algún valor en la Columna TIPO DE MEDALLA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        Dim ColumnaTmp As String
        Dim iRow, iCol As Int16

        'DESPLAZAMOS TODOS LOS CAMPOS A LA DERECHA
        If Trim(txtColPto.Text) = "-1" And iProcedencia_Menu <> FORMATO_PEGAR_DEPORTISTAS Then
            ' Runs only outside athlete mode and only when no position column was given. After the
            ' shift, rows are numbered 1, 2, 3 in column 0, so the position check below passes.
            ' The old value of c50 is overwritten by c49 and lost.
            iRow = 0
            For iRow = 0 To dgv.RowCount - 1
                For iCol = dgv.ColumnCount - 2 To 0 Step -1
                    dgv.Item(iCol + 1, iRow).Value = dgv.Item(iCol, iRow).Value
                Next
                dgv.Item(0, iRow).Value = Trim(iRow + 1)
            Next
            ' With the box set to 0, a second check run does not shift the grid again. The other
            ' column boxes are left as they were.
            txtColPto.Text = "0"
        End If

        ' The first pass over a row resets the colours from any earlier check and strips embedded
        ' tab and CR characters from every cell.
        For iRow = 0 To dgv.RowCount - 1
            For iCol = 0 To dgv.ColumnCount - 1
                dgv.Item(iCol, iRow).Style.BackColor = Color.White
                dgv.Item(iCol, iRow).Style.ForeColor = Color.Black
                dgv.Item(iCol, iRow).Value = Replace(dgv.Item(iCol, iRow).Value, vbTab, "")
                dgv.Item(iCol, iRow).Value = Replace(dgv.Item(iCol, iRow).Value, Chr(13), "")
                dgv.Item(iCol, iRow).Value = Replace(dgv.Item(iCol, iRow).Value, Chr(13) & Chr(10), "")

                ColumnaTmp = Trim(dgv.Item(iCol, iRow).Value)

                If Trim(ColumnaTmp) <> "" Then
                    ' VB's Trim removes only ordinary spaces, so a leading non-breaking space
                    ' (code &HA0), as often comes from copying web tables, would remain. One such
                    ' character is dropped from the trimmed value.
                    If Asc(ColumnaTmp.Substring(0, 1)) = &HA0 Then
                        dgv.Item(iCol, iRow).Value = ColumnaTmp.Substring(1, Len(ColumnaTmp) - 1)
                    End If
                End If
            Next iCol

            ' Positions must be numeric and must equal the row number plus one. Example: the third
            ' row (iRow 2) must hold 3. Tied ranks such as 1, 1, 3 therefore mark the repeated and
            ' following rows red.
            If txtColPto.Text <> "-1" Then
                If IsNumeric(dgv.Item(CShort(txtColPto.Text), iRow).Value) = False Then
                    dgv.Item(CShort(txtColPto.Text), iRow).Style.BackColor = Color.Red
                    dgv.Item(CShort(txtColPto.Text), iRow).Style.ForeColor = Color.White
                    ErroresPrueba = True
                Else
                    If CInt(dgv.Item(CShort(txtColPto.Text), iRow).Value) <> iRow + 1 Then
                        dgv.Item(CShort(txtColPto.Text), iRow).Style.BackColor = Color.Red
                        dgv.Item(CShort(txtColPto.Text), iRow).Style.ForeColor = Color.White
                        ErroresPrueba = True
                    End If
                End If
            End If

            ' A row with an empty name cell is always an error, whatever the mode.
            If Trim(dgv.Item(CShort(txtColNom.Text), iRow).Value) = "" Then
                dgv.Item(CShort(txtColNom.Text), iRow).Style.BackColor = Color.Red
                dgv.Item(CShort(txtColNom.Text), iRow).Style.ForeColor = Color.White
                ErroresPrueba = True
            End If

            ' The participant type decides how the country is resolved. Types 1 and 3 read it from
            ' the country column. Type 2 falls back to the name column when there is no country
            ' column. Any other type does no lookup, so the helper country columns stay empty.
            Select Case strPruebaSel.idTipoParticipante
                Case 1, 3
                    If txtColPais.Text <> "-1" Then
                        If Trim(dgv.Item(CShort(txtColPais.Text), iRow).Value) = "" Then
                            dgv.Item(CShort(txtColPais.Text), iRow).Style.BackColor = Color.Red
                            dgv.Item(CShort(txtColPais.Text), iRow).Style.ForeColor = Color.White
                            ErroresPrueba = True
                        Else
                            PaisBuscado = Trim(dgv.Item(CShort(txtColPais.Text), iRow).Value)
                            ' One value is matched against five different name or code columns of
                            ' Paises. ODBC binds ? placeholders by position, so the "@p" names do
                            ' not matter, and all five receive the same value in order.
                            sqlTmp = "SELECT * FROM Paises"
                            sqlTmp = sqlTmp & " WHERE PaisINT = ?"
                            sqlTmp = sqlTmp & " OR nbPaisINT = ?"
                            sqlTmp = sqlTmp & " OR AlfaISO3 = ?"
                            sqlTmp = sqlTmp & " OR nbPais = ?"
                            sqlTmp = sqlTmp & " OR nbPaisHOL = ?"

                            rsTmp = New DataTable
                            Try
                                Dim CMD As New OdbcDataAdapter(sqlTmp, odbcMysql)
                                For iParam As Integer = 1 To 5
                                    CMD.SelectCommand.Parameters.AddWithValue("@p" & iParam, PaisBuscado)
                                Next
                                CMD.Fill(rsTmp)
                                CMD.Dispose()
                            Catch ex As Exception
                                ' A query failure stops the whole check and returns False. The
                                ' rows after this one are left unchecked.
                                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                                Exit Function
                            End Try
                            ' When several countries match, the first row returned is used.
                            If rsTmp.Rows.Count > 0 Then
                                dgv.Item(COL_FLEXRES_PAILOC_GARBETO, iRow).Value = rsTmp.Rows(0)("Pais")
                                dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, iRow).Value = Trim(rsTmp.Rows(0)("idPaisISO"))
                            Else
                                ' When no country matches, the shared dialog FrmTransmisor is
                                ' opened modally with the unmatched text in PaisDeportista. The
                                ' helper cells then take whatever siglasPaisDeportista and
                                ' idIsoPaisDeportista hold once the dialog closes. iProcedencia is
                                ' set back to 0 afterwards.
                                iProcedencia = PROCEDENCIA_PAISES
                                PaisDeportista = Trim(dgv.Item(CShort(txtColPais.Text), iRow).Value)

                                Dim ifrmTMP As New FrmTransmisor
                                ifrmTMP.ShowDialog()
                                ifrmTMP.Dispose()
                                iProcedencia = 0
                                dgv.Item(COL_FLEXRES_PAILOC_GARBETO, iRow).Value = siglasPaisDeportista
                                dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, iRow).Value = idIsoPaisDeportista
                            End If
                            rsTmp = Nothing
                        End If
                    End If
                ' Type 2 follows the same lookup as types 1 and 3 while a country column is set.
                Case 2

                    If txtColPais.Text <> "-1" Then
                        If Trim(dgv.Item(CShort(txtColPais.Text), iRow).Value) = "" Then
                            dgv.Item(CShort(txtColPais.Text), iRow).Style.BackColor = Color.Red
                            dgv.Item(CShort(txtColPais.Text), iRow).Style.ForeColor = Color.White
                            ErroresPrueba = True
                        Else
                            PaisBuscado = Trim(dgv.Item(CShort(txtColPais.Text), iRow).Value)
                            sqlTmp = "SELECT * FROM Paises"
                            sqlTmp = sqlTmp & " WHERE PaisINT = ?"
                            sqlTmp = sqlTmp & " OR nbPaisINT = ?"
                            sqlTmp = sqlTmp & " OR AlfaISO3 = ?"
                            sqlTmp = sqlTmp & " OR nbPais = ?"
                            sqlTmp = sqlTmp & " OR nbPaisHOL = ?"

                            rsTmp = New DataTable
                            Try
                                Dim CMD As New OdbcDataAdapter(sqlTmp, odbcMysql)
                                For iParam As Integer = 1 To 5
                                    CMD.SelectCommand.Parameters.AddWithValue("@p" & iParam, PaisBuscado)
                                Next
                                CMD.Fill(rsTmp)
                                CMD.Dispose()
                            Catch ex As Exception
                                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                                Exit Function
                            End Try
                            If rsTmp.Rows.Count > 0 Then
                                dgv.Item(COL_FLEXRES_PAILOC_GARBETO, iRow).Value = rsTmp.Rows(0)("Pais")
                                dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, iRow).Value = Trim(rsTmp.Rows(0)("idPaisISO"))
                            Else
                                iProcedencia = PROCEDENCIA_PAISES
                                PaisDeportista = Trim(dgv.Item(CShort(txtColPais.Text), iRow).Value)

                                Dim ifrmTMP As New FrmTransmisor
                                ifrmTMP.ShowDialog()
                                ifrmTMP.Dispose()
                                iProcedencia = 0
                                dgv.Item(COL_FLEXRES_PAILOC_GARBETO, iRow).Value = siglasPaisDeportista
                                dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, iRow).Value = idIsoPaisDeportista
                            End If
                            rsTmp = Nothing
                        End If
                    Else
                        ' Without a country column, the participant's own name is looked up as a
                        ' country. Note that the five placeholders here list nbPais before
                        ' AlfaISO3; every placeholder gets the same value, so the order does not
                        ' change the result.
                        PaisBuscado = Trim(dgv.Item(CShort(txtColNom.Text), iRow).Value)
                        sqlTmp = "SELECT * FROM Paises"
                        sqlTmp = sqlTmp & " WHERE PaisINT = ?"
                        sqlTmp = sqlTmp & " OR nbPaisINT = ?"
                        sqlTmp = sqlTmp & " OR nbPais = ?"
                        sqlTmp = sqlTmp & " OR AlfaISO3 = ?"
                        sqlTmp = sqlTmp & " OR nbPaisHOL = ?"
                        rsTmp = New DataTable
                        Try
                            Dim CMD As New OdbcDataAdapter(sqlTmp, odbcMysql)
                            For iParam As Integer = 1 To 5
                                CMD.SelectCommand.Parameters.AddWithValue("@p" & iParam, PaisBuscado)
                            Next
                            CMD.Fill(rsTmp)
                            CMD.Dispose()
                        Catch ex As Exception
                            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                            Exit Function
                        End Try
                        If rsTmp.Rows.Count > 0 Then
                            dgv.Item(COL_FLEXRES_PAILOC_GARBETO, iRow).Value = rsTmp.Rows(0)("Pais")
                            dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, iRow).Value = Trim(rsTmp.Rows(0)("idPaisISO"))
                        Else
                            iProcedencia = PROCEDENCIA_PAISES
                            PaisDeportista = Trim(dgv.Item(CShort(txtColNom.Text), iRow).Value)

                            Dim ifrmTMP As New FrmTransmisor
                            ifrmTMP.ShowDialog()
                            ifrmTMP.Dispose()
                            iProcedencia = 0
                            dgv.Item(COL_FLEXRES_PAILOC_GARBETO, iRow).Value = siglasPaisDeportista
                            dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, iRow).Value = idIsoPaisDeportista
                        End If
                        rsTmp = Nothing
                    End If
            End Select

            If txtColRes.Text <> "-1" Then
                If Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value) = "" Then
                End If
            End If

            ' When the medal column is -1, every row gets classification code 0.
            If CInt(TxtColMedalla.Text) <> "-1" Then
                ' The cell value is upper-cased before matching, except the lowercase "(q)" marker,
                ' which is kept as it is. The first ten cases write a code
                ' from 1 to 10 into COL_FLEXRES_IDCLFLOC. Example: "gold " becomes "ORO" with code
                ' "1". Any other text blanks the medal cell and writes code "0", so running the
                ' check a second time finds that cell empty.
                Select Case If(Trim(dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value) = "(q)", "(q)", UCase(Trim(dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value)))
                    'CLASIFICADO LOCAL
                    Case "ORO", "GOLD"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "ORO"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "1"
                    Case "PLATA", "SILVER"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "PLATA"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "2"
                    Case "BRONCE", "BRONZE"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "BRONCE"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "3"
                    Case "(Q)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "Q"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "4"
                    Case "(DNF)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "DNF"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "5"
                    Case "(q)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "q"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "6"
                    Case "(DNS)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "DNS"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "7"
                    Case "(DSQ)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "DSQ"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "8"
                    Case "(NM)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "NM"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "9"
                    Case "(R)"
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = "R"
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "10"
                    Case Else
                        dgv.Item(CInt(Trim(TxtColMedalla.Text)), iRow).Value = ""
                        dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "0"
                End Select
            Else
                dgv.Item(COL_FLEXRES_IDCLFLOC, iRow).Value = "0"
            End If

        Next iRow

        ' Every row is checked before this point, so one message covers all the red cells at once.
        If ErroresPrueba = True Then
            MsgBox("CORREGIR LAS CASILLAS QUE ESTÁN EN ROJO", MsgBoxStyle.Exclamation, "")
        End If

        Comprobar_Datos_Pegados = Not ErroresPrueba
        Finally
        Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Save is reached only after the check button has enabled it, which happens only when a check
    ''' passes. Every value is read straight from the grid, including the helper columns filled by
    ''' that check.
    ''' </summary>
    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim Iterador As Int16
        For Iterador = 0 To dgv.RowCount - 1
            If iProcedencia_Menu <> FORMATO_PEGAR_DEPORTISTAS Then
                ' The shared strStatsResult is reset for every row, so no field carries over from
                ' the previous row.
                ResetstrResult()

                If CInt(TxtColMedalla.Text) > -1 Then
                    strStatsResult.ClasificadoLoc = Trim(dgv.Item(CInt(TxtColMedalla.Text), Iterador).Value)
                Else
                    strStatsResult.ClasificadoLoc = ""
                End If

                strStatsResult.idClasificadoLoc = Trim(dgv.Item(COL_FLEXRES_IDCLFLOC, Iterador).Value)
                ' The ISO helper cell must hold a number here, or CInt throws and the loop stops
                ' partway.
                strStatsResult.idPaisISO = CInt(Trim(dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, Iterador).Value))
                Select Case strPruebaSel.idTipoParticipante
                    Case 2
                        ' For type 2 the participant is itself a country, so its ISO id is used as
                        ' the player id. The other types resolve the id from the sport, the name,
                        ' the country code and the type.
                        strStatsResult.idPlayerGarbeto = CInt(Trim(dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, Iterador).Value))
                    Case Else
                        strStatsResult.idPlayerGarbeto = GetIdPais_Equipo_Deportista(strPruebaSel.idDeporte, Trim(dgv.Item(CShort(txtColNom.Text), Iterador).Value), Trim(dgv.Item(COL_FLEXRES_PAILOC_GARBETO, Iterador).Value), strPruebaSel.idTipoParticipante)

                End Select
                strStatsResult.nbPlayerStats = Trim(dgv.Item(CShort(txtColNom.Text), Iterador).Value)
                strStatsResult.result = Trim(dgv.Item(CShort(txtColRes.Text), Iterador).Value)
                strStatsResult.rank = Trim(dgv.Item(CShort(txtColPto.Text), Iterador).Value)
                strStatsResult.idMedallaEnTbl = "0"

                ' Each row is stored separately through DarDeAltaResultadoManual, using the shared
                ' strStatsResult filled above.
                Call DarDeAltaResultadoManual()
            Else
                ' In athlete mode, only the id lookup runs for each row. This loop itself saves
                ' nothing else for these rows.
                Select Case strPruebaSel.idTipoParticipante
                    Case 2
                        strStatsResult.idPlayerGarbeto = CInt(Trim(dgv.Item(COL_FLEXRES_IDPAISLOC_ISO, Iterador).Value))
                    Case Else
                        strStatsResult.idPlayerGarbeto = GetIdPais_Equipo_Deportista(strPruebaSel.idDeporte, Trim(dgv.Item(CShort(txtColNom.Text), Iterador).Value), Trim(dgv.Item(COL_FLEXRES_PAILOC_GARBETO, Iterador).Value), strPruebaSel.idTipoParticipante)

                End Select

            End If
        Next
        Me.Cursor = Cursors.Default
        MsgBox("PROCESO TERMINADO")
        ' bActualizar tells the caller that data changed. Then the form closes.
        bActualizar = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the hex codes of the first row's country cell, then passes the first character of that
    ''' cell to HexToString.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        MsgBox(StringToHex(Trim(dgv.Item(CShort(txtColPais.Text), 0).Value)))
        MsgBox(HexToString(Mid(dgv.Item(CShort(txtColPais.Text), 0).Value, 1, 1)))
    End Sub


    ''' <summary>
    ''' Each character's Asc code is written as uppercase hex with no padding, so codes below 16
    ''' give a single digit. Example: "A" gives "41" and a tab gives "9". A message box also appears
    ''' for every character.
    ''' </summary>
    Function StringToHex(ByVal text As String) As String

        Dim i As Integer
        Dim result As String = ""
        For i = 0 To text.Length - 1
            result = result & Asc(text.Substring(i, 1)).ToString("x").ToUpper()
            MsgBox(Asc(text.Substring(i, 1)).ToString("x").ToUpper())
        Next
        Return result
    End Function

    Function HexToString(ByVal hex As String) As String
        Dim result As New System.Text.StringBuilder(hex.Length \ 2)
        ' Reads the input two hex digits at a time. Example: "4142" gives "AB". A trailing odd
        ' digit is ignored, and an input shorter than two characters gives an empty string.
        For i As Integer = 0 To hex.Length - 2 Step 2
            result.Append(Chr(Convert.ToByte(hex.Substring(i, 2), 16)))
        Next
        Return result.ToString()

    End Function

    ''' <summary>
    ''' Opens the country form without blocking this one, so the user can look up country names
    ''' while editing the grid.
    ''' </summary>
    Private Sub btnAyuda_Click(sender As Object, e As EventArgs)
        FrmPaises.Show()

    End Sub
End Class

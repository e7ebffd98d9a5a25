' Loads calendar, competition and match data from the MySQL database into Windows Forms grids and
' combo boxes, filtered by the shared iTipoXml and iTipoCompe settings. Each loader builds its
' query in the shared sql string. It then either binds an ODBC data adapter's result as the grid's
' DataSource, or reads an ADODB recordset and copies its rows into grid cells or combo items. The
' two header builders create the fixed 52-column layout that the competition loaders address
' through the COL_COM_* indices, so a header builder has to run on a grid before those loaders
' fill it. The combo loaders work in two steps: a call with no phase selected fills the phase
' list, and a later call after a phase is chosen fills rounds and groups.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.Odbc

Imports System.Windows.Forms

Module Modulos_Calendario

    ''' <summary>
    ''' Lists the distinct sports that have fixtures in Calendario, optionally only on day sFec, and
    ''' binds them to dgv. It then stores each sport's name and abbreviation in Array_Deportes,
    ''' indexed by idDeporte. sOrder is pasted verbatim after ORDER BY, so it must be a valid column
    ''' list such as "nbDeporte".
    ''' </summary>
    Public Sub Cargar_Calendario_Deportes_DataGrid(ByVal dgv As DataGridView, ByVal sFec As String, ByVal sWhere As String, ByVal sOrder As String)
        Dim ds As New DataSet
        Dim ex As Exception
        Dim i As Int16
        Dim sFecha As String = ""

        sql = ""
        sql = "SELECT DISTINCT DEP.nbConcepto as nbDeporte"
        sql += ", COM.idDeporte"
        sql += ", DEP.abrConcepto as abrDeporte"
        sql += " FROM Calendario CAL"
        sql += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        ' The idTipo condition sits in the ON clause rather than the WHERE, so a competition whose
        ' sport has no Conceptos row of that type still yields a row, just with nbDeporte and
        ' abrDeporte null.
        sql += "                              AND DEP.idTipo      = 4"
        sql += " WHERE CAL.idCompe > 0"


        ' sFec arrives as DD-MM-YYYY and is turned into the YYYYMMDD form that CAL.Fecha holds
        ' (the same form the match query slices with SUBSTRING), so the equality test compares
        ' like with like.
        If sFec <> "" Then
            sFecha = Formatear_Fechas(sFec, "D-M-A", "AMD")
            ' ODBC binds ? placeholders by position, not by the "@Fecha" name used below, so the
            ' parameter must be added once per placeholder and in the same order.
            sql = sql & "   AND CAL.Fecha  = ?"
            sql += "   AND CAL.Fecha <> ''"
        End If
        sql += "   AND idLoc >= 0 AND idVis >= 0"
        sql += "   AND COM.bdPruebas = 0"
        ' iTipoXml decides which publication flag the competition must have: 7 requires
        ' opcCarrusel, 2 requires opcResultados plus a fixed list of sport ids, and every other
        ' value requires opcResultados only.
        Select Case iTipoXml
            Case 7
                sql += "   AND COM.opcCarrusel <> 0"
            Case 2
                sql += "   AND COM.opcResultados <> 0"

                ' Trim on each integer turns it into its text, so the clause becomes
                ' IN(1,101,3,103,4,104,12,112,212,11,10).
                sql = sql & "   AND COM.idDeporte IN(" & Trim(1) & "," & Trim(101) & "," & Trim(3) & "," & Trim(103) & "," & Trim(4) & "," & Trim(104) & "," & Trim(12) & "," & Trim(112) & "," & Trim(212) & "," & Trim(11) & "," & Trim(10) & ")"
            Case Else
                sql += "   AND COM.opcResultados <> 0"
        End Select

        sql = sql & "   AND COM.idEstado = " & Trim(0)

        ' If sOrder is empty the statement ends in "ORDER BY " and Fill throws; the Catch below
        ' then shows the message and leaves the grid as it was.
        sql = sql & " ORDER BY " & sOrder


        ' odbcAdapter is shared module state and is replaced on every call, so nothing may rely on
        ' the adapter from an earlier load.
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        If sFec <> "" Then odbcAdapter.SelectCommand.Parameters.AddWithValue("@Fecha", sFecha)
        ' On a query error the method returns before any grid setup or Array_Deportes update, so
        ' both keep their previous contents.
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' These columns are looked up by the SQL aliases, so renaming an alias in the SELECT
        ' breaks the lookups here and in the loop below.
        dgv.Columns.Item("nbDeporte").Width = 265
        dgv.Columns.Item("idDeporte").Width = 50

        dgv.Columns.Item("idDeporte").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.Columns.Item("idDeporte").DefaultCellStyle.BackColor = Color.SkyBlue

        ' Array_Deportes is indexed directly by the idDeporte value, so it must be large enough
        ' for the highest id returned (212 appears in the filter above). Sports not returned keep
        ' whatever entry they already had.
        For i = 0 To dgv.Rows.Count - 1
            Array_Deportes(dgv.Rows(i).Cells("idDeporte").Value).sDes = dgv.Rows(i).Cells("nbDeporte").Value
            Array_Deportes(dgv.Rows(i).Cells("idDeporte").Value).sSig = dgv.Rows(i).Cells("abrDeporte").Value
        Next

        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Fills a grid prepared by Cargar_Cabeceras_DataGrid_Compe with competitions, inserting a grey
    ''' heading row carrying the sport name each time idDeporte changes. With sFec empty it reads
    ''' Competiciones directly; with a date it reads only competitions that have Calendario fixtures
    ''' that day. iDep 0 or less means all sports and iEstado -1 means any state. sOrder should sort
    ''' by idDeporte first, or a sport's competitions get split under repeated headings.
    ''' </summary>
    Public Sub Cargar_Calendario_Compe_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Int16, ByVal sFec As String, ByVal sWhere As String, ByVal sOrder As String, ByVal iEstado As Int16)
        Dim i As Int16
        Dim Rs As ADODB.Recordset
        Dim iDepAct As Int16
        Dim sFecha As String = ""
        Select Case (sFec)
            Case ""
                sql = ""
                sql = "SELECT  idCompe"
                sql += ", nbCompe"
                sql += ", COM.idDeporte as idDeporte"
                sql += ", DEP.nbConcepto as nbDeporte"
                sql += ", idTipoCompe "
                sql += ", idTipoEquipo "
                sql += ", Division "
                sql += ", idTipoClasificacion"
                sql += ", Njornadas"
                sql += ", FechaInicio"
                sql += ", FechaFin"
                sql += ", idTipoClasificacion"
                sql += " FROM Competiciones COM"
                sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
                sql += "                              AND DEP.idTipo      = 4"
                sql += " WHERE idCompe > 0"
                If iDep > 0 Then sql = sql & " AND idDeporte = " & Trim(iDep)

                ' This branch alone restricts to opcAgencia 0 or 2; the dated branch below has no
                ' such filter.
                sql += "   AND COM.opcAgencia IN(0,2)"

                If iEstado <> -1 Then sql = sql & "   AND COM.idEstado = " & Trim(iEstado)
                ' Mapping in the undated branch: 1, 11 and 12 require opcResultados; 7 and 31
                ' require opcCarrusel; 2 applies only the fixed sport list, with no flag; 4 limits
                ' to sports 12, 112, 109, 9 and idTipoCompe 8. Any other value adds no filter,
                ' unlike the dated branch, whose Case Else requires opcResultados.
                Select Case iTipoXml
                    Case 1, 11, 12
                        sql += "   AND COM.opcResultados <> 0"
                    Case 7, 31
                        sql += "   AND COM.opcCarrusel <> 0"
                    Case 2
                        sql = sql & "   AND COM.idDeporte IN(" & Trim(1) & "," & Trim(101) & "," & Trim(3) & "," & Trim(103) & "," & Trim(4) & "," & Trim(104) & "," & Trim(12) & "," & Trim(112) & "," & Trim(212) & "," & Trim(11) & "," & Trim(10) & ")"
                    Case 4
                        sql = sql & "   AND COM.idDeporte IN(" & Trim(12) & "," & Trim(112) & "," & Trim(109) & "," & Trim(9) & ")"

                        sql = sql & "   AND COM.idTipoCompe = " & Trim(8)

                End Select
                sql = sql & " ORDER BY " & sOrder

            ' The dated branch starts from Calendario, so DISTINCT is needed to collapse the many
            ' fixtures of one competition into a single row.
            Case Else
                sql = ""
                sql = "SELECT DISTINCT CAL.idCompe as idCompe"
                sql += ", nbCompe"
                sql += ", COM.idDeporte as idDeporte"
                sql += ", DEP.nbConcepto as nbDeporte"
                sql += ", idTipoCompe "
                sql += ", idTipoEquipo "
                sql += ", Division "
                sql += ", idTipoClasificacion"
                sql += ", Njornadas"
                sql += ", FechaInicio"
                sql += ", FechaFin"
                sql += ", idTipoClasificacion"
                sql += " FROM Calendario CAL"
                sql += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
                sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
                sql += "                              AND DEP.idTipo      = 4"
                sql += " WHERE CAL.idCompe > 0"
                If iDep > 0 Then sql = sql & " AND idDeporte = " & Trim(iDep)

                If sFec <> "" Then
                    sFecha = Formatear_Fechas(sFec, "D-M-A", "AMD")
                    sql = sql & "   AND CAL.Fecha  = ?"
                    sql += "   AND CAL.Fecha <> ''"
                End If
                sql += "   AND idLoc >= 0 AND idVis >= 0"
                sql += "   AND COM.bdPruebas = 0"
                Select Case iTipoXml
                    Case 7, 31
                        sql += "   AND COM.opcCarrusel <> 0"
                    Case 2
                        sql = sql & "   AND COM.idDeporte IN(" & Trim(1) & "," & Trim(101) & "," & Trim(3) & "," & Trim(103) & "," & Trim(4) & "," & Trim(104) & "," & Trim(12) & "," & Trim(112) & "," & Trim(212) & "," & Trim(11) & "," & Trim(10) & ")"
                    Case Else
                        sql += "   AND COM.opcResultados <> 0"
                End Select

                If iEstado <> -1 Then sql = sql & "   AND COM.idEstado = " & Trim(iEstado)

                sql = sql & " ORDER BY " & sOrder
        End Select

        ' Only the dated query contains a ? placeholder, so only it goes through an ADODB.Command
        ' with a bound parameter; the undated text is opened directly.
        Rs = New ADODB.Recordset
        If sFec <> "" Then
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = bdMySQL
            cmd.CommandText = sql
            ' The declared size is the length of the converted date, kept at least 1 even if that
            ' string were empty.
            cmd.Parameters.Append(cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sFecha)), sFecha))
            Rs.Open(cmd)
        Else
            Rs.Open(sql, bdMySQL)
        End If

        ' iDepAct starts at 0, so the first record always gets a heading unless its idDeporte is
        ' 0. For records with sports 1, 1, 3 the grid receives: heading 1, competition,
        ' competition, heading 3, competition.
        iDepAct = 0
        dgv.Rows.Clear()
        While Not Rs.EOF
            If iDepAct <> Rs.Fields("idDeporte").Value Then
                dgv.Rows.Add()
                ' A heading row fills only the COL_COM_COM cell with the sport name and greys
                ' every cell; its id and other cells stay empty.
                dgv.Item(COL_COM_COM, dgv.RowCount - 1).Value = Rs.Fields("nbDeporte").Value
                For i = 0 To dgv.ColumnCount - 1
                    dgv.Item(i, dgv.RowCount - 1).Style.BackColor = Color.Gainsboro
                Next
            End If

            dgv.Rows.Add()
            dgv.Item(COL_COM_IDCOM, dgv.RowCount - 1).Value = Rs.Fields("idCompe").Value
            dgv.Item(COL_COM_COM, dgv.RowCount - 1).Value = Rs.Fields("nbCompe").Value

            dgv.Item(COL_COM_IDDEP, dgv.RowCount - 1).Value = Rs.Fields("idDeporte").Value

            dgv.Item(COL_COM_TIPCOM, dgv.RowCount - 1).Value = Rs.Fields("idTipoCompe").Value
            dgv.Item(COL_COM_TIPEQU, dgv.RowCount - 1).Value = Rs.Fields("idTipoEquipo").Value
            dgv.Item(COL_COM_DIVCOM, dgv.RowCount - 1).Value = Rs.Fields("Division").Value
            dgv.Item(COL_COM_TIPCLF, dgv.RowCount - 1).Value = Rs.Fields("idTipoClasificacion").Value
            dgv.Item(COL_COM_NUMJOR, dgv.RowCount - 1).Value = Rs.Fields("Njornadas").Value
            dgv.Item(COL_COM_FECINI, dgv.RowCount - 1).Value = Rs.Fields("FechaInicio").Value
            dgv.Item(COL_COM_FECFIN, dgv.RowCount - 1).Value = Rs.Fields("FechaFin").Value

            dgv.Item(COL_COM_IDTIPOCLF, dgv.RowCount - 1).Value = Rs.Fields("idTipoClasificacion").Value

            iDepAct = CShort(Rs.Fields("idDeporte").Value)
            Rs.MoveNext()
        End While
        Rs.Close()
        Rs = Nothing

        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Same grouped grid fill as Cargar_Calendario_Compe_DataGrid, but the competitions come from
    ''' Servicios rows. They can be limited to one client (idCliente greater than 0) and to the
    ''' product codes chosen by iTipoXml. DISTINCT folds several service rows for the same
    ''' competition into one line.
    ''' </summary>
    Public Sub Cargar_Calendario_Compe_Servicios_DataGrid(ByVal dgv As DataGridView, ByVal sOrder As String, ByVal iEstado As Int16, ByVal idCliente As Int32)
        Dim i As Int16

        sql = "SELECT DISTINCT SER.idCompe"
        sql += ", nbCompe"
        sql += ", COM.idDeporte as idDeporte"
        sql += ", DEP.nbConcepto as nbDeporte"
        sql += ", idTipoCompe "
        sql += ", idTipoEquipo "
        sql += ", Division "
        sql += ", idTipoClasificacion"
        sql += ", Njornadas"
        sql += ", FechaInicio"
        sql += ", FechaFin"
        sql += ", idTipoClasificacion"
        sql += " FROM Servicios SER"
        sql += " LEFT OUTER JOIN Competiciones COM ON SER.idCompe  = COM.idCompe"
        sql += " LEFT OUTER JOIN Conceptos     DEP ON DEP.idConcepto = COM.idDeporte "
        sql += "                                  AND DEP.idTipo      = 4"
        sql += "  WHERE idServicio > 0"

        If iEstado <> -1 Then sql = sql & "   AND COM.idEstado = " & Trim(iEstado)

        If idCliente > 0 Then sql = sql & "   AND SER.idCliente = " & Trim(idCliente)

        ' iTipoXml picks the allowed SiglasProducto set; 32 also requires idTabla greater than 0,
        ' and any value not listed adds no product filter at all.
        Select Case iTipoXml
            Case 1
                sql += " AND SiglasProducto IN('CNC','CNF','CGF','CSF')"
            Case 3
                sql += " AND SiglasProducto IN('CMP')"
            Case 31
                sql += " AND SiglasProducto IN('RCG')"
            Case 6
                sql += " AND SiglasProducto IN('ALI')"
            Case 32
                sql += " AND idTabla > 0"
                sql += " AND SiglasProducto IN('DCF','OCF')"
        End Select
        sql = sql & " ORDER BY " & sOrder

        Dim Rs As New ADODB.Recordset
        Rs.Open(sql, bdMySQL)

        Dim iDepAct As Int16
        iDepAct = 0
        dgv.Rows.Clear()
        ' Same heading-per-sport logic as in Cargar_Calendario_Compe_DataGrid; it depends on
        ' sOrder keeping each sport's rows together.
        While Not Rs.EOF
            If iDepAct <> Rs.Fields("idDeporte").Value Then
                dgv.Rows.Add()
                dgv.Item(COL_COM_COM, dgv.RowCount - 1).Value = Rs.Fields("nbDeporte").Value
                For i = 0 To dgv.ColumnCount - 1
                    dgv.Item(i, dgv.RowCount - 1).Style.BackColor = Color.Gainsboro
                Next
            End If

            dgv.Rows.Add()
            dgv.Item(COL_COM_IDCOM, dgv.RowCount - 1).Value = Rs.Fields("idCompe").Value
            dgv.Item(COL_COM_COM, dgv.RowCount - 1).Value = Rs.Fields("nbCompe").Value

            dgv.Item(COL_COM_IDDEP, dgv.RowCount - 1).Value = Rs.Fields("idDeporte").Value

            dgv.Item(COL_COM_TIPCOM, dgv.RowCount - 1).Value = Rs.Fields("idTipoCompe").Value
            dgv.Item(COL_COM_TIPEQU, dgv.RowCount - 1).Value = Rs.Fields("idTipoEquipo").Value
            dgv.Item(COL_COM_DIVCOM, dgv.RowCount - 1).Value = Rs.Fields("Division").Value
            dgv.Item(COL_COM_TIPCLF, dgv.RowCount - 1).Value = Rs.Fields("idTipoClasificacion").Value
            dgv.Item(COL_COM_NUMJOR, dgv.RowCount - 1).Value = Rs.Fields("Njornadas").Value
            dgv.Item(COL_COM_FECINI, dgv.RowCount - 1).Value = Rs.Fields("FechaInicio").Value
            dgv.Item(COL_COM_FECFIN, dgv.RowCount - 1).Value = Rs.Fields("FechaFin").Value

            dgv.Item(COL_COM_IDTIPOCLF, dgv.RowCount - 1).Value = Rs.Fields("idTipoClasificacion").Value

            iDepAct = CShort(Rs.Fields("idDeporte").Value)
            Rs.MoveNext()

        End While
        Rs.Close()
        Rs = Nothing

        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Builds a fixed grid of 52 unsorted, read-only columns named c0 to c51. It then gives
    ''' headers, widths and alignment to the columns addressed by the COL_COM_* indices, which the
    ''' competition loaders above write into. Columns that no constant names keep their placeholder
    ''' "cN" header.
    ''' </summary>
    Public Sub Cargar_Cabeceras_DataGrid_Compe(ByVal dataGrid As DataGridView)
        Dim iColTitulos As Int32
        iColTitulos = 50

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

        ' Runs from 0 to iColTitulos + 1, that is 0 to 51, which gives 52 columns; every COL_COM_*
        ' index used by the loaders has to fall inside that range.
        For i As Int16 = 0 To iColTitulos + 1
            dataGrid.Columns.Add("c" & Trim(i), "c" & Trim(i))
            dataGrid.Columns.Item(i).Width = 90
            dataGrid.Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        dataGrid.Columns.Item(COL_COM_IDCOM).HeaderText = "idCompe"
        dataGrid.Columns.Item(COL_COM_COM).HeaderText = "nbCompe"
        dataGrid.Columns.Item(COL_COM_IDDEP).HeaderText = "idDeporte"
        dataGrid.Columns.Item(COL_COM_TIPCOM).HeaderText = "idTipoCompe"
        dataGrid.Columns.Item(COL_COM_TIPEQU).HeaderText = "idTipoEquipo"
        dataGrid.Columns.Item(COL_COM_DIVCOM).HeaderText = "Division"
        dataGrid.Columns.Item(COL_COM_IDTIPOCLF).HeaderText = "idTipoClf"

        dataGrid.Columns.Item(COL_COM_IDCOM).Width = 100
        dataGrid.Columns.Item(COL_COM_COM).Width = 250
        ' Only the id and name columns become Programmatic, meaning they can be sorted from code;
        ' all others stay NotSortable from the loop above.
        dataGrid.Columns.Item(COL_COM_IDCOM).SortMode = DataGridViewColumnSortMode.Programmatic
        dataGrid.Columns.Item(COL_COM_COM).SortMode = DataGridViewColumnSortMode.Programmatic

        dataGrid.Columns.Item(COL_COM_IDCOM).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Same 52-column read-only layout at width 80. The first five columns are labelled competition
    ''' id, "xml", start time, end time and elapsed time; the three time columns are right-aligned.
    ''' </summary>
    Public Sub Cargar_Cabeceras_DataGrid_Xml(ByVal dataGrid As DataGridView)
        Dim iColTitulos As Int32
        iColTitulos = 50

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

        For i As Int16 = 0 To iColTitulos + 1
            dataGrid.Columns.Add("c" & Trim(i), "c" & Trim(i))
            dataGrid.Columns.Item(i).Width = 80
            dataGrid.Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        dataGrid.Columns.Item(0).HeaderText = "idCompe"
        dataGrid.Columns.Item(1).HeaderText = "xml"
        dataGrid.Columns.Item(2).HeaderText = "H.Inico"
        dataGrid.Columns.Item(3).HeaderText = "H.Fin"
        dataGrid.Columns.Item(4).HeaderText = "Tiempo"


        dataGrid.Columns.Item(0).Width = 150
        dataGrid.Columns.Item(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGrid.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGrid.Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dataGrid.Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dataGrid.Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub

    ''' <summary>
    ''' Fills the round, phase, group and date combos for competition iCom according to the shared
    ''' iTipoCompe. Types 1, 7 and 8 get numbered rounds; type 4 gets one entry per calendar day;
    ''' types 2, 6 and 11 work in two steps keyed on whether a phase is already selected. Any other
    ''' type leaves all four combos untouched.
    ''' </summary>
    Public Sub CAL_Cargar_Combos_Jornadas_Fases_Grupos(ByVal iDep As Int16, ByVal iCom As Int32, ByVal cbJor As ComboBox, ByVal cbFas As ComboBox, ByVal cbGru As ComboBox, ByVal cbFec As ComboBox)
        Dim i As Int16
        Dim j As Int16
        Dim k As Int32
        Dim l As Int32
        Dim control As Object
        Dim ini As Int32
        Dim aux As String
        Dim auxFecha As String

        Dim Rs As New ADODB.Recordset

        Dim Array_Grupos(110) As String
        Dim intLetraGrupo As Int32

        Select Case iTipoCompe
            Case 1, 7, 8
                cbJor.Enabled = True
                cbFas.Enabled = False
                cbGru.Enabled = False
                cbFec.Enabled = False

                '--- Carga Jornadas
                Select Case iDep
                    ' Sports 9 and 109 number rounds from 0, the rest from 1; with iJornadasCompe
                    ' = 3 that gives 0, 1, 2, 3 (four items) against 1, 2, 3.
                    Case 9, 109
                        ini = 0
                    Case Else
                        ini = 1
                End Select
                cbJor.Items.Clear()
                For i = ini To Variables_Globales.iJornadasCompe
                    cbJor.Items.Add(New addLista(Trim(i), i, 0))
                Next
            Case 4
                Dim aux1 As String
                cbJor.Enabled = False
                cbFas.Enabled = False
                cbGru.Enabled = False
                cbFec.Enabled = True

                ' Start and end are expected as YYYYMMDD, as the Mid slicing shows; the first item
                ' displays DD-MM-YYYY and keeps the YYYYMMDD text as its value.
                aux = Trim(Variables_Globales.sFecIniCompe)
                aux1 = Trim(Variables_Globales.sFecFinCompe)
                auxFecha = aux
                cbFec.Items.Clear()
                cbFec.Items.Add(New addListaChar(Mid(auxFecha, 7, 2) & "-" & Mid(auxFecha, 5, 2) & "-" & Mid(auxFecha, 1, 4), auxFecha))
                ' The loop stops only when the running date equals the end date exactly, so the
                ' end must be in the same YYYYMMDD form and on or after the start.
                While auxFecha <> aux1
                    ' Adding 1 to the day inside DateSerial rolls over month and year ends, so day
                    ' 32 of a month becomes day 1 of the next. Trim turns the Date into text in
                    ' the machine's short-date format, and the slicing below assumes that format
                    ' is DD/MM/YYYY.
                    auxFecha = Trim(DateSerial(CShort(Mid(auxFecha, 1, 4)), CShort(Mid(auxFecha, 5, 2)), CShort(Mid(auxFecha, 7, 2)) + 1))
                    cbFec.Items.Add(New addListaChar(Mid(auxFecha, 1, 2) & "-" & Mid(auxFecha, 4, 2) & "-" & Mid(auxFecha, 7, 4), Mid(auxFecha, 7, 4) & Mid(auxFecha, 4, 2) & Mid(auxFecha, 1, 2)))
                    ' Rebuilds YYYYMMDD from the DD/MM/YYYY text, both for the next DateSerial
                    ' call and for the comparison with the end date.
                    auxFecha = Mid(auxFecha, 7, 4) & Mid(auxFecha, 4, 2) & Mid(auxFecha, 1, 2)
                End While
            Case 2, 6, 11
                cbJor.Enabled = True
                cbFas.Enabled = True
                cbGru.Enabled = False
                cbFec.Enabled = False
                ' With no phase selected, all phases are loaded newest code first; once the user
                ' picks one, the caller must call again to reach the Else branch and load that
                ' phase's rounds and groups.
                If cbFas.SelectedIndex < 0 Then
                    '--- Carga todas las fases de la competición
                    sql = "SELECT * FROM  CompeticionesFases"
                    sql = sql & " WHERE idCompe = " & Trim(iCom)
                    sql = sql & " ORDER BY CodFase DESC"
                    Rs.Open(sql, bdMySQL)
                    cbFas.Items.Clear()
                    While Not Rs.EOF
                        ' The display text comes from Array_Titulos_Fases indexed by CodFase, so
                        ' every CodFase in the table needs an entry there.
                        cbFas.Items.Add(New addLista(Trim(Array_Titulos_Fases(Rs.Fields("CodFase").Value)), Rs.Fields("CodFase").Value, Rs.Fields("TFases").Value))
                        Rs.MoveNext()
                    End While
                    Rs.Close()
                Else
                    '--- Carga las Jornadas y los grupos de la fase seleccionada
                    sql = "SELECT * FROM    CompeticionesFases"
                    sql = sql & " WHERE idCompe = " & Trim(iCom)
                    ' Reading .indice from the selected item is late-bound, which Option Strict
                    ' Off allows; the item must be an addLista built by the branch above.
                    sql = sql & "   AND CodFase = " & Trim(cbFas.Items.Item(cbFas.SelectedIndex).indice)
                    Rs.Open(sql, bdMySQL)
                    If Not Rs.EOF Then
                        '--- Jornadas
                        cbJor.Items.Clear()
                        cbJor.SelectedIndex = -1
                        For j = 1 To Rs.Fields("NJornadas").Value
                            cbJor.Items.Add(New addLista(Trim(j), j, 0))
                        Next
                        '--- Grupos
                        If Rs.Fields("NGrupos").Value > 0 Then
                            cbGru.Enabled = True
                            ' The group list is rebuilt only when no group is selected, so an
                            ' existing group choice survives a reload of the rounds.
                            If cbGru.SelectedIndex < 0 Then
                                cbGru.Items.Clear()
                                '--- cargo los grupos
                                intLetraGrupo = 0
                                ' Builds 110 labels, ten per T_LETRAS entry: slot 1 is
                                ' T_LETRAS(1), slots 2 to 10 are T_LETRAS(1) followed by 1 to 9,
                                ' and slot 11 starts T_LETRAS(2). This fits the array bound of
                                ' 110.
                                For k = 1 To 11
                                    intLetraGrupo = intLetraGrupo + 1
                                    Array_Grupos(intLetraGrupo) = T_LETRAS(k)
                                    For l = 1 To 9
                                        intLetraGrupo = intLetraGrupo + 1
                                        Array_Grupos(intLetraGrupo) = T_LETRAS(k) + Trim(l)
                                    Next
                                Next

                                ' Covers NGrupos consecutive numbers starting at GrupoInicio; for
                                ' example, GrupoInicio 3 with NGrupos 2 gives 3 and 4. TGrupos
                                ' picks the label: 1 uses T_LETRAS, 2 a two-digit number (3
                                ' becomes "03"), 3 the composite labels above.
                                For control = CShort(Rs.Fields("GrupoInicio").Value) To (CShort(Rs.Fields("GrupoInicio").Value) + Rs.Fields("NGrupos").Value) - 1
                                    Select Case Rs.Fields("TGrupos").Value
                                        Case 1
                                            cbGru.Items.Add(New addListaChar(Trim(T_LETRAS(control)), Trim(T_LETRAS(control))))
                                        Case 2
                                            cbGru.Items.Add(New addListaChar(String.Format("{0:00}", control), String.Format("{0:00}", control)))
                                        Case 3
                                            cbGru.Items.Add(New addListaChar(Trim(Array_Grupos(control)), Trim(Array_Grupos(control))))
                                    End Select

                                Next
                            End If
                        End If
                    End If
                    ' Closes the recordset whether or not the phase row was found, so Rs can be
                    ' reopened on the next call.
                    Rs.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Round and phase combos for standings, drawn from data that already exists rather than from
    ''' round counts. Types 1, 7 and 8 list the distinct rounds in Clasificacion. Type 4 lists
    ''' Calendario days with idEstado 7. Types 2, 6 and 11 list phases with TFases 3 first, then the
    ''' rounds of the chosen phase.
    ''' </summary>
    Public Sub CLF_Cargar_Combos_Jornadas_Fases_Grupos(ByVal iCom As Int32, ByVal cbJor As ComboBox, ByVal cbFas As ComboBox)
        Dim Rs As New ADODB.Recordset

        Select Case iTipoCompe
            Case 1, 7, 8
                cbJor.Enabled = True
                cbFas.Enabled = False

                '--- Carga Jornadas
                sql = "SELECT DISTINCT Jornada FROM  Clasificacion"
                sql = sql & " WHERE idCompe = " & Trim(iCom)
                sql = sql & " ORDER BY Jornada"
                Rs = New ADODB.Recordset
                Rs.Open(sql, bdMySQL)

                cbJor.Items.Clear()
                While Not Rs.EOF
                    cbJor.Items.Add(New addLista(Trim(Rs.Fields("Jornada").Value), Rs.Fields("Jornada").Value, 0))
                    Rs.MoveNext()
                End While
                Rs.Close()
                Rs = Nothing

                cbFas.Items.Clear()
                ' Competitions without phases get a single placeholder item built with zeros, so
                ' the phase combo is never empty.
                cbFas.Items.Add(New addLista("sin fases", 0, 0))
            Case 4

                '--- Carga Jornadas
                cbJor.Enabled = True
                cbFas.Enabled = False

                sql = "SELECT DISTINCT Fecha, Jornada FROM  Calendario"
                sql = sql & " WHERE idCompe = " & Trim(iCom)
                sql = sql & "   AND idEstado = 7"

                sql = sql & " ORDER BY Fecha"
                Rs = New ADODB.Recordset
                Rs.Open(sql, bdMySQL)

                cbJor.Items.Clear()
                While Not Rs.EOF
                    ' The text shown is the fixture date turned from YYYYMMDD into DD-MM-YYYY,
                    ' while the item value is the round. Because DISTINCT applies to the Fecha and
                    ' Jornada pair, a day with two rounds produces two entries.
                    cbJor.Items.Add(New addLista(Formatear_Fechas(Rs.Fields("Fecha").Value, "AMD", "D-M-A"), Rs.Fields("Jornada").Value, 0))
                    Rs.MoveNext()
                End While
                Rs.Close()
                Rs = Nothing

                cbFas.Items.Clear()
                cbFas.Items.Add(New addLista("", 0, 0))
            Case 2, 6, 11
                cbJor.Enabled = True
                cbFas.Enabled = True
                If cbFas.SelectedIndex < 0 Then
                    '--- Carga todas las fases de la competición
                    sql = "SELECT * FROM  CompeticionesFases"
                    sql = sql & " WHERE idCompe = " & Trim(iCom)
                    sql = sql & "   AND TFases = " & Trim(3)
                    sql = sql & " ORDER BY CodFase DESC"
                    Rs = New ADODB.Recordset
                    Rs.Open(sql, bdMySQL)

                    cbFas.Items.Clear()
                    While Not Rs.EOF
                        cbFas.Items.Add(New addLista(Trim(Array_Titulos_Fases(Rs.Fields("CodFase").Value)), Rs.Fields("CodFase").Value, Rs.Fields("TFases").Value))
                        Rs.MoveNext()
                    End While
                    Rs.Close()
                Else
                    '--- Carga las Jornadas y los grupos de la fase seleccionada
                    sql = "SELECT DISTINCT Jornada FROM  Clasificacion"
                    sql = sql & " WHERE idCompe = " & Trim(iCom)
                    sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
                    sql = sql & " ORDER BY Jornada"
                    Rs = New ADODB.Recordset
                    Rs.Open(sql, bdMySQL)

                    ' Selection and text are reset before the items are cleared, so a round from
                    ' the previous phase does not stay displayed.
                    cbJor.SelectedIndex = -1
                    cbJor.Text = ""
                    cbJor.Items.Clear()
                    If Not Rs.EOF Then
                        While Not Rs.EOF
                            cbJor.Items.Add(New addLista(Trim(Rs.Fields("Jornada").Value), Rs.Fields("Jornada").Value, 0))
                            Rs.MoveNext()
                        End While
                    End If
                    Rs.Close()
                    Rs = Nothing
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Lists the fixtures of competition iCom with display-ready columns and binds them to dgv.
    ''' When bSincomezar is set, only idEstado 0 is kept. The extra filters come from the shared
    ''' paramCAL: round, phase, group or FechaNBA day, chosen by iDep first and then by iTipoCompe.
    ''' </summary>
    Public Sub Resultados_Sacar_Partidos_Calendario(ByVal dgv As DataGridView, ByVal iDep As Int16, ByVal iCom As Int32, ByVal bSincomezar As Boolean)
        Dim ds As New DataSet
        Dim ex As Exception
        Dim i As Int16
        Dim sParam As String = Nothing

        sql = ""
        sql = "SELECT Jornada"
        sql += ", Grupo"
        ' Builds Día as DD-MM-YYYY by slicing the YYYYMMDD Fecha text.
        sql += ", CONCAT(SUBSTRING(Fecha,7,2) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,1,4)) AS Día"
        sql += ", Hora"
        ' When a second home id is present, both names are joined, giving "nbLoc # nbLoc2"; the
        ' visitor column below follows the same rule.
        sql += ", CASE idLoc2 "
        sql += "    WHEN 0 THEN nbLoc"
        sql += "    ELSE    CONCAT( nbLoc , ' # ' , nbLoc2)"
        sql += "  END as nbLoc"
        sql += ", CASE idVis2 "
        sql += "    WHEN 0 THEN nbVis"
        sql += "    ELSE    CONCAT( nbVis , ' # ' , nbVis2)"
        sql += "  END as nbVis"
        ' GSDirecto codes 1 to 3 map to fixed labels; any other code gives an empty string.
        sql += ", CASE GSDirecto "
        sql += "    WHEN 1 THEN 'SI GARBETO'"
        sql += "    WHEN 2 THEN 'SI ELVITRA'"
        sql += "    WHEN 3 THEN 'SI GARBETO + Narración'"
        sql += "    ELSE   ''"
        sql += "  END as nbGSDirecto"
        ' Only the referee with idOrden 1 is joined; IFNULL turns a fixture with none into an
        ' empty name and id '0'.
        sql += ", IFNULL(ARB2.nbArbitro,'') as nbArbitro"
        sql += ", IFNULL(ARB2.idArbitro,'0') as idArbitro"
        sql += ", EST.nbConcepto as Estado"

        sql += ", nbCompe"
        sql += ", PaisLoc"
        sql += ", PaisVis"

        sql += ", DEP.abrConcepto as Deporte"
        sql += ", idTipoCompe"
        sql += ", Clf"

        sql += ", Fecha AS FechaPrueba"
        sql += ", 0 as idPrueba"
        sql += ", 0 as idPruebaUnico"
        sql += ", CAL.idCompe"
        sql += ", CAL.idCal as idCal"
        sql += ", COM.idDeporte"
        sql += ", CAL.idEstado"

        sql += ", nbLoc as nbLocAux"
        sql += ", idLoc"
        sql += ", idVis"

        sql += ", codFase"
        sql += ", GSDirecto"

        sql += " FROM Calendario CAL"
        sql += " LEFT OUTER JOIN CalendarioArbitros ARB1 ON ARB1.idCompe = CAL.idCompe"
        sql += "                                        AND ARB1.idCal   = CAL.idCal"
        sql += "                                        AND ARB1.idOrden = 1"
        sql += " LEFT OUTER JOIN Arbitros           ARB2 ON ARB2.idArbitro = ARB1.idArbitro"
        sql += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sql += "                              AND DEP.idTipo      = 4"
        ' The state name is taken from ConceptosDeportes rows with idDeporte 0 and idTipo 8,
        ' matched on the fixture's idEstado.
        sql += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sql += "                                      AND  EST.idConcepto = CAL.idEstado "
        sql += "                                      AND  EST.idTipo      = 8"
        sql = sql & " WHERE CAL.idCompe = " & Trim(iCom)
        If bSincomezar Then sql += " AND CAL.idEstado = 0"

        ' For sports 11, 10, 111, 211, 9 and 109 only the round filter applies, whatever
        ' iTipoCompe is; a negative paramCAL.iJor means all rounds.
        Select Case iDep
            Case 11, 10, 111, 211, 9, 109
                If paramCAL.iJor >= 0 Then
                    sql = sql & " AND Jornada = " & Trim(paramCAL.iJor)
                End If
                sql += " ORDER BY Jornada, Fecha, Hora, nbLoc"
            Case Else
                Select Case iTipoCompe
                    Case 1
                        If paramCAL.iJor >= 0 Then
                            sql = sql & " AND Jornada = " & Trim(paramCAL.iJor)
                        End If
                        sql += " ORDER BY Jornada, Fecha, Hora, nbLoc"
                    Case 7, 8
                        sql += " ORDER BY Jornada, Fecha, Hora, nbLoc"
                    ' Round and group filters apply only when a phase is set (iFas 0 or more); the
                    ' group text is bound through the ? placeholder via sParam.
                    Case 2, 6
                        If paramCAL.iFas >= 0 Then
                            sql = sql & " AND CodFase = " & Trim(paramCAL.iFas)
                            If paramCAL.iJor >= 0 Then
                                sql = sql & " AND Jornada = " & Trim(paramCAL.iJor)
                            End If
                            If paramCAL.sGru <> "" Then
                                sParam = Trim(paramCAL.sGru)
                                sql = sql & " AND Grupo = ?"
                            End If
                        End If
                        sql += " ORDER BY CodFase DESC, Jornada, Fecha, Hora, nbLoc"
                    Case 11
                        If paramCAL.iFas >= 0 Then
                            sql = sql & " AND CodFase = " & Trim(paramCAL.iFas)
                            If paramCAL.iJor >= 0 Then
                                sql = sql & " AND Jornada = " & Trim(paramCAL.iJor)
                            End If
                        End If
                        sql += " ORDER BY CodFase DESC, Jornada, idCalDavis, Orden, Fecha, Hora, nbLoc"
                    Case 4
                        ' Turns paramCAL.sFecNBA from YYYYMMDD into YYYY-MM-DD and adds %, so LIKE
                        ' matches every FechaNBA value that starts with that day.
                        sql += " AND FechaNBA LIKE ?"
                        sParam = Formatear_Fechas(paramCAL.sFecNBA, "AMD", "A-M-D") & "%"
                        sql += " ORDER BY Fecha, Hora, nbLoc"
                End Select
        End Select

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        ' No branch adds more than one ? placeholder, so a single parameter is enough; sParam left
        ' as Nothing means the query has none.
        If sParam IsNot Nothing Then odbcAdapter.SelectCommand.Parameters.AddWithValue("@Valor", sParam)
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' Every column is centred first; the two name columns are then switched to left alignment
        ' below.
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        dgv.Columns.Item("Jornada").Width = 50
        dgv.Columns.Item("Grupo").Width = 50
        dgv.Columns.Item("Día").Width = 80
        dgv.Columns.Item("Hora").Width = 50
        dgv.Columns.Item("nbLoc").Width = 170
        dgv.Columns.Item("nbVis").Width = 170

        dgv.Columns.Item("nbLoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns.Item("nbVis").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns.Item("nbLoc").HeaderText = "Local"
        dgv.Columns.Item("nbVis").HeaderText = "Visitante"

        ' For types 7 and 8 each row is a single event, so the home column is widened and
        ' relabelled and the visitor column is hidden.
        Select Case iTipoCompe
            Case 7
                dgv.Columns.Item("nbLoc").Width = 270
                dgv.Columns.Item("nbLoc").HeaderText = "Etapa / G.Premio"
                dgv.Columns.Item("nbVis").Visible = False
            Case 8
                dgv.Columns.Item("nbLoc").Width = 270
                dgv.Columns.Item("nbLoc").HeaderText = "Etapa / G.Premio"
                dgv.Columns.Item("nbVis").Visible = False
        End Select

        dgv.ClearSelection()
    End Sub

End Module

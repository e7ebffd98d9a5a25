''' <summary>
''' Builds SELECT statements over the competition tables and loads the rows into a ComboBox or a
''' DataGridView, or reads single values from them. Each query starts from a base clause such as
''' "WHERE idCompe &gt; 0", then appends optional filters, then ORDER BY. It runs through an ODBC
''' data adapter on Modulos_Connection_String_odbc.odbcMysql. Combo loaders fill a local DataTable
''' and add addLista items row by row. Grid loaders fill a DataSet, bind its first table's
''' DefaultView, then size and hide columns according to the shared Nivel_Usuario. Two routines
''' return the first open competition of type 10 and open each web address stored for one
''' competition.
''' </summary>
Module Modulos_sql_Compe

	''' <summary>
	''' Competitions are listed in order of sport, then name. iDep &gt; 0 keeps one sport. iDep &lt;
	''' 0 keeps all sports and inserts a separator line before each sport's block. iDep = 0 keeps
	''' all sports with no separators. iEstado and iTipoEqu filter only when they are not -1.
	''' </summary>
	Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox,
								   ByVal iDep As Integer,
								   ByVal iEstado As Int16,
								   ByVal iTipoEqu As Int16,
								   ByVal bTodas As Boolean)

		' Holds the sport id of the previous row. It starts at 0, so the first row of any sport
		' other than 0 opens a group. For example, sports 3, 3, 5 give separators before the first
		' 3 and before the 5.
		Dim deporteTmp As Int16 = 0
		controlCombo.Items.Clear()

        Dim sqltmp As String = " SELECT idDeporte"
        sqltmp += ", nbCompe"
        sqltmp += ", idCompe"
        sqltmp += ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sqltmp += ", Temporada"
        sqltmp += " FROM Competiciones COM "
        sqltmp += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sqltmp += "                                  AND DEP.idTipo = 4"
        sqltmp += " WHERE idCompe > 0"

        If iDep > 0 Then
            ' Trim turns the number into its text, so 7 becomes "7" inside the SQL.
            sqltmp = sqltmp & " AND idDeporte = " & Trim(iDep)
        End If

        If iEstado <> -1 Then
            sqltmp = sqltmp & " AND idEstado = " & Trim(iEstado)
        End If

        If iTipoEqu <> -1 Then
            sqltmp = sqltmp & " AND idTipoEquipo = " & Trim(iTipoEqu)
        End If

        sqltmp = sqltmp & " ORDER BY idDeporte, nbCompe"

        controlCombo.Items.Clear()

        If bTodas Then
            ' This is added before the query runs, so it always sits at index 0 and is selected at
            ' the end.
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        Dim dtAux As New DataTable

        Try
            Dim da = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            da.Fill(dtAux)
            da.Dispose()
        Catch ex As Exception
            ' On failure the combo keeps only what was added so far (nothing, or [TODAS]), and no
            ' selection is made.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For I As Int32 = 0 To dtAux.Rows.Count - 1

            ' A change in sport between consecutive rows starts a new group. This depends on the
            ' ORDER BY idDeporte keeping each sport in one contiguous block.
            If deporteTmp <> dtAux.Rows(I)("idDeporte") Then
                If iDep < 0 Then
                    ' The separator's value is the sport id negated, so sport 5 gives -5.
                    ' Competition ids are kept above 0 by the query, so a negative value can only
                    ' be a separator.
                    controlCombo.Items.Add(New addLista("----------- " & Trim(CStr(dtAux.Rows(I)("nbDeporte"))) & " -------------", -1 * dtAux.Rows(I)("idDeporte"), 0))

                End If

            End If

            ' The third value is the row's Temporada. Both numbers go through CInt, so NULL in
            ' either column would throw here.
            controlCombo.Items.Add(New addLista(Trim(CStr(dtAux.Rows(I)("nbCompe"))), CInt(dtAux.Rows(I)("idCompe")), CInt(dtAux.Rows(I)("Temporada"))))
            ' CShort requires the sport id to fit in 16 bits.
            deporteTmp = CShort(dtAux.Rows(I)("idDeporte"))
        Next
        dtAux = Nothing

        If bTodas Then
            controlCombo.SelectedIndex = 0
        End If
        ' A lone item is selected automatically, whether it is [TODAS] alone or a single
        ' competition.
        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Shows every column of the competition table plus the sport abbreviation, ordered by name.
    ''' iEstado filters only when it is 0 or more, and iDep only when it is above 0. sWhere is
    ''' appended as raw SQL.
    ''' </summary>
    Sub Cargar_Competiciones_DataGrid(ByVal dgv As DataGridView,
                                      ByVal iDep As Int16,
                                      ByVal iEstado As Int16,
                                      ByVal sWhere As String)


        'idCompeUnico será la nueva clave unica
        'opcPrevia -> tipoPrevia

        Dim dsData As New DataSet
        Dim sqltmp As String = ""

        sqltmp = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sqltmp += ", idCompe"
        sqltmp += ", nbCompe"
        sqltmp += ", nbCompeOficial"
        sqltmp += ", Temporada"
        sqltmp += ", idTipoCompe"
        sqltmp += ", idTipoEquipo"
        sqltmp += ", Division"
        sqltmp += ", Pais"
        sqltmp += ", chkNacional"
        sqltmp += ", opcResultados"
        sqltmp += ", opcClasificacion"
        sqltmp += ", opcCarrusel"
        sqltmp += ", PuntosGanar"
        sqltmp += ", PuntosEmpatar"
        sqltmp += ", PuntosPerder"
        sqltmp += ", NTitulares"
        sqltmp += ", NReservas"
        sqltmp += ", Cambios"
        sqltmp += ", Njornadas"
        sqltmp += ", opcAgencia"
        sqltmp += ", PaginaWeb"
        sqltmp += ", idEstado"
        sqltmp += ", COM.idDeporte"
        sqltmp += ", chkOndenOctavos"
        sqltmp += ", chkPF5"
        sqltmp += ", idTipoClasificacion"
        sqltmp += ", idTipoPrevia"
        sqltmp += ", idCompeUnico"
        sqltmp += ", idTipoFicha"
        sqltmp += ", idCategoriaAgenda"
        sqltmp += ", FechaInicio"
        sqltmp += ", FechaFin"
        sqltmp += ", InfoAdicional"
        sqltmp += ", idCompeElvitra"
        sqltmp += ", idSeasonElvitra"
        sqltmp += ", idDirectosElvitra"
        sqltmp += ", bdPruebas"
        sqltmp += ", JornadaInicio"
        sqltmp += ", NVersionCal"
        sqltmp += ", usrAlta"
        sqltmp += ", usrModif"
        sqltmp += ", usrCrea"
        sqltmp += " FROM Competiciones COM"
        sqltmp += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sqltmp += "                              AND DEP.idTipo     = 4"
        sqltmp += " WHERE idCompe > 0"

        'Control de idEstado
        If iEstado >= 0 Then
            ' The test here is >= 0, while the combo loader's is <> -1. So a value such as -2
            ' filters nothing here but would filter in the combo.
            sqltmp = sqltmp & _
                " AND idEstado = " & Trim(CStr(iEstado))
        End If

        'FILTRAR POR DEPORTE
        If iDep > 0 Then
            sqltmp = sqltmp & " AND COM.idDeporte = " & Trim(CStr(iDep))
        End If

        If sWhere <> "" Then
            ' No space is inserted, so sWhere must begin with a space and a continuation such as "
            ' AND Pais = 'ES'".
            sqltmp += sWhere
        End If
        sqltmp += " ORDER BY nbCompe"

        ' The new adapter replaces whatever is held in the shared odbcAdapter.
        odbcAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
        Try
            odbcAdapter.Fill(dsData)
            dgv.DataSource = dsData.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' Users whose level is not 99 keep only columns 1 and 2 (idCompe, nbCompe). The loop bound
        ' is read when the loop starts and covers every bound column.
        If Nivel_Usuario <> 99 Then
            dgv.Columns(0).Visible = False
            For I As Int16 = 3 To dgv.ColumnCount - 1
                dgv.Columns(I).Visible = False
            Next
        End If

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        'Si me sale un deporte ocultar la columna.
        dgv.Columns("nbDeporte").Visible = True
        ' Making nbDeporte visible just above undoes the hiding of column 0. So every user sees
        ' the sport column unless a single sport was asked for.
        If iDep > 0 Then
            dgv.Columns("nbDeporte").Visible = False
        End If

        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Removes the selection the grid gives its first cell after binding.
        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Same query and layout as Cargar_Competiciones_DataGrid, but rows are grouped by sport before
    ''' name. Only the first cell is deselected at the end.
    ''' </summary>
    Sub Cargar_Competiciones_DataGrid_Deportes(ByVal dgv As DataGridView,
                                               ByVal iDep As Int16,
                                               ByVal iEstado As Int16,
                                               ByVal sWhere As String)


        'idCompeUnico será la nueva clave unica
        'opcPrevia -> tipoPrevia

        Dim dsData As New DataSet
        Dim sqltmp As String = ""

        sqltmp = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sqltmp += ", idCompe"
        sqltmp += ", nbCompe"
        sqltmp += ", nbCompeOficial"
        sqltmp += ", Temporada"
        sqltmp += ", idTipoCompe"
        sqltmp += ", idTipoEquipo"
        sqltmp += ", Division"
        sqltmp += ", Pais"
        sqltmp += ", chkNacional"
        sqltmp += ", opcResultados"
        sqltmp += ", opcClasificacion"
        sqltmp += ", opcCarrusel"
        sqltmp += ", PuntosGanar"
        sqltmp += ", PuntosEmpatar"
        sqltmp += ", PuntosPerder"
        sqltmp += ", NTitulares"
        sqltmp += ", NReservas"
        sqltmp += ", Cambios"
        sqltmp += ", Njornadas"
        sqltmp += ", opcAgencia"
        sqltmp += ", PaginaWeb"
        sqltmp += ", idEstado"
        sqltmp += ", COM.idDeporte"
        sqltmp += ", chkOndenOctavos"
        sqltmp += ", chkPF5"
        sqltmp += ", idTipoClasificacion"
        sqltmp += ", idTipoPrevia"
        sqltmp += ", idCompeUnico"
        sqltmp += ", idTipoFicha"
        sqltmp += ", idCategoriaAgenda"
        sqltmp += ", FechaInicio"
        sqltmp += ", FechaFin"
        sqltmp += ", InfoAdicional"
        sqltmp += ", idCompeElvitra"
        sqltmp += ", idSeasonElvitra"
        sqltmp += ", idDirectosElvitra"
        sqltmp += ", bdPruebas"
        sqltmp += ", JornadaInicio"
        sqltmp += ", NVersionCal"
        sqltmp += ", usrAlta"
        sqltmp += ", usrModif"
        sqltmp += ", usrCrea"
        sqltmp += " FROM Competiciones COM"
        sqltmp += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sqltmp += "                              AND DEP.idTipo     = 4"
        sqltmp += " WHERE idCompe > 0"

        'Control de idEstado
        If iEstado >= 0 Then
            sqltmp = sqltmp & _
                " AND idEstado = " & Trim(CStr(iEstado))
        End If

        'FILTRAR POR DEPORTE
        If iDep > 0 Then
            sqltmp = sqltmp & " AND COM.idDeporte = " & Trim(CStr(iDep))
        End If

        If sWhere <> "" Then
            sqltmp += sWhere
        End If
        sqltmp += " ORDER BY COM.idDeporte, nbCompe"

        odbcAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
        Try
            odbcAdapter.Fill(dsData)
            dgv.DataSource = dsData.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        If Nivel_Usuario <> 99 Then
            dgv.Columns(0).Visible = False
            For I As Int16 = 3 To dgv.ColumnCount - 1
                dgv.Columns(I).Visible = False
            Next
        End If

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        'Si me sale un deporte ocultar la columna.
        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then
            dgv.Columns("nbDeporte").Visible = False
        End If

        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' The guard is needed because Item(0, 0) throws on a grid with no rows.
        If dgv.RowCount > 0 Then
            dgv.Item(0, 0).Selected = False 'PARA QUE NO ME PINTE AZUL LA PRIMERA CELDA
        End If
    End Sub
    ''' <summary>
    ''' Lists the unique-competition table with four columns, ordered by name. Users whose level is
    ''' not 99 keep only nbCompe and idCompeElvitra visible. A whitespace-only sWhere is ignored
    ''' here.
    ''' </summary>
    Sub Cargar_CompeticionesUID_DataGrid(ByVal dgv As DataGridView,
                                         ByVal iDep As Int16,
                                         ByVal sWhere As String)


        'idCompeUnico será la nueva clave unica

        Dim dsData As New DataSet
        Dim sqltmp As String = ""

        sqltmp = "SELECT idCompeUnico"
        sqltmp += ", nbCompe"
        sqltmp += ", idCompeElvitra"
        sqltmp += ", idDeporte"
        sqltmp += " FROM CompeticionesUID"
        sqltmp += " WHERE idCompeUnico > 0"

        'FILTRAR POR DEPORTE
        If iDep > 0 Then
            sqltmp = sqltmp & " AND idDeporte = " & Trim(CStr(iDep))
        End If

        If Trim(sWhere) <> "" Then
            sqltmp += sWhere
        End If
        sqltmp += " ORDER BY nbCompe"

        odbcAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
        Try
            odbcAdapter.Fill(dsData)
            dgv.DataSource = dsData.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        If Nivel_Usuario <> 99 Then
            dgv.Columns(0).Visible = False
            For I As Int16 = 3 To dgv.ColumnCount - 1
                dgv.Columns(I).Visible = False
            Next
        End If

        ' Widths are set even when the column was hidden above; they apply once it is shown.
        dgv.Columns("idCompeUnico").Width = 50
        dgv.Columns("nbCompe").Width = 265

        dgv.Columns("idCompeUnico").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompeUnico").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        If dgv.RowCount > 0 Then
            dgv.Item(0, 0).Selected = False 'PARA QUE NO ME PINTE AZUL LA PRIMERA CELDA
        End If
    End Sub
    ''' <summary>
    ''' Returns the idCompe of the first competition with idTipoCompe 10 and idEstado 0. It returns
    ''' -1 when no row matches or the query fails. With no ORDER BY, which of several matches comes
    ''' first is left to the database.
    ''' </summary>
    Function Sacar_Id_Quinela() As Int32

        Dim dtAux As DataTable
        Dim sqltmp As String = "SELECT * FROM Competiciones"
        sqltmp += " WHERE idTipoCompe = " & Trim(CStr(10))
        sqltmp += "   AND idEstado    = " & Trim(CStr(0))


        dtAux = New DataTable

        Try
            Dim da = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            da.Fill(dtAux)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Return -1
        End Try

        ' Assigning to the function name sets the return value; the default stays -1 unless a row
        ' exists.
        Sacar_Id_Quinela = -1
        If dtAux.Rows.Count > 0 Then
            Sacar_Id_Quinela = CInt(dtAux.Rows(0)("idCompe"))
        End If
        dtAux = Nothing

    End Function

    ''' <summary>
    ''' Reads the PaginaWeb text of one competition and hands each line to Process.Start, which
    ''' opens it with the system's default handler. Any error outside the per-address launch,
    ''' including a query failure, ends in a message box.
    ''' </summary>
    Sub IrApaginaWeb(ByVal idCompe As Int32)

        Dim oProcess As New Process

        Try

            Dim dtAux As DataTable

            Dim sHtml As String = "SELECT PaginaWeb FROM Competiciones"
            sHtml = sHtml & " WHERE idCompe = " & Trim(CStr(idCompe))

            dtAux = New DataTable
            Try
                Dim da = New Odbc.OdbcDataAdapter(sHtml, Modulos_Connection_String_odbc.odbcMysql)
                da.Fill(dtAux)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sHtml & ". Err: " & ex.ToString())
                Exit Sub
            End Try
            If dtAux.Rows.Count > 0 Then
                ' A NULL PaginaWeb makes CStr throw; the outer Catch reports it.
                If Trim(CStr(dtAux.Rows(0)("PaginaWeb"))) <> "" Then
                    ' Splitting on carriage return and then stripping line feeds handles both CR
                    ' and CRLF endings. For example, "a" CR LF "b" gives "a" and "b".
                    Dim ArrPaginas() As String = Split(Trim(CStr(dtAux.Rows(0)("PaginaWeb"))), Chr(13))

                    Dim I As Int16
                    For I = 0 To UBound(ArrPaginas)
                        ArrPaginas(I) = Replace(ArrPaginas(I), Chr(10), "")

                        Try
                            Dim oProcess2 As New Process
                            ' A failed start, such as a blank middle line, is ignored so the
                            ' remaining addresses still open.
                            Process.Start(ArrPaginas(I))
                        Catch ex As Exception

                        End Try

                    Next
                End If
            End If
            dtAux = Nothing

        Catch ex As Exception
            MsgBox("ERROR: " & ex.ToString())
        End Try
    End Sub
End Module

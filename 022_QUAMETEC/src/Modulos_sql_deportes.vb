''' <summary>
''' Lists sports, stored in Conceptos as the rows with idTipo = 4, ordered by nbConcepto, in a grid,
''' a ComboBox or a ToolStripComboBox. The grid loader also copies each sport's name and
''' abbreviation into the shared Array_Deportes, indexed by sport id, so that array holds data only
''' after the grid is loaded. sWhere is appended after an added space and must begin with a
''' continuation such as AND.
''' </summary>
Module Modulos_sql_deportes

	Sub Cargar_Deportes_DataGrid(ByVal dgv As DataGridView, ByVal sWhere As String, ByVal bTodos As Boolean)

		Dim dsData As New DataSet
		Dim sqltmp As String = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sqltmp += " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sqltmp = sqltmp & " " & sWhere
        End If

        sqltmp += " ORDER BY nbConcepto"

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

        ' Columns are addressed by position, so the SELECT order (name, id, abbreviation) fixes
        ' which column is which.
        dgv.Columns(0).Width = 265
        dgv.Columns(1).Width = 50

        If dgv.RowCount > 0 Then
            ' Both the cell and the row selection are cleared so the first row does not show as
            ' selected.
            dgv.Item(0, 0).Selected = False
            dgv.Rows(0).Selected = False
        End If

        dgv.Columns("idConcepto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("idConcepto").DefaultCellStyle.BackColor = Color.SkyBlue

        ' Disabling AllowUserToAddRows above keeps the empty new-row line out of this loop. Each
        ' sport id is used directly as an index, so every id must lie within the bounds of
        ' Array_Deportes.
        For I As Int16 = 0 To dgv.Rows.Count - 1
            Array_Deportes(dgv.Item(1, I).Value).sDes = dgv.Item(0, I).Value
            Array_Deportes(dgv.Item(1, I).Value).sSig = dgv.Item(2, I).Value
        Next
	End Sub

	''' <summary>
	''' Clears the combo, optionally adds [TODAS] with -99, then adds each sport with its id and a
	''' third value of 0. The first item is selected when bTodos is set or only one item exists.
	''' </summary>
	Sub Cargar_Deportes_Combo(ByVal controlCombo As ComboBox, ByVal sWhere As String, ByVal bTodos As Boolean)

        Dim sqltmp As String = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "

        sqltmp += " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sqltmp = sqltmp & " " & sWhere
        End If

        sqltmp += " ORDER BY nbConcepto"

        controlCombo.Items.Clear()

		If bTodos Then
			controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
		End If

        Dim dtAux As New DataTable

        Try
            Dim da = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            da.Fill(dtAux)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

		For I As Integer = 0 To dtAux.Rows.Count - 1
			controlCombo.Items.Add(New addLista(Trim(CStr(dtAux.Rows(I)("nbConcepto"))), CInt(dtAux.Rows(I)("idConcepto")), 0))
		Next
		dtAux = Nothing

		If bTodos Then
			controlCombo.SelectedIndex = 0
		End If
		If controlCombo.Items.Count = 1 Then
			controlCombo.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Same as Cargar_Deportes_Combo, but for a combo hosted in a ToolStrip.
	''' </summary>
	Sub Cargar_Deportes_Combo_ToolStrip(ByVal controlCombo As ToolStripComboBox, ByVal sWhere As String, ByVal bTodos As Boolean)

        Dim sqltmp As String = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "

        sqltmp += " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sqltmp = sqltmp & " " & sWhere
        End If

        sqltmp += " ORDER BY nbConcepto"

        controlCombo.Items.Clear()

		If bTodos Then
			controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
		End If

        Dim dtAux As New DataTable

        Try
            Dim da = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            da.Fill(dtAux)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try
      
		For I As Integer = 0 To dtAux.Rows.Count - 1
            controlCombo.Items.Add(New addLista(Trim(CStr(dtAux.Rows(I)("nbConcepto"))), CInt(dtAux.Rows(I)("idConcepto")), 0))
		Next
		dtAux = Nothing

		If bTodos Then
			controlCombo.SelectedIndex = 0
		End If
		If controlCombo.Items.Count = 1 Then
			controlCombo.SelectedIndex = 0
		End If
	End Sub
End Module

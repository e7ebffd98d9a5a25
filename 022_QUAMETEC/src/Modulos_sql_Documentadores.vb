''' <summary>
''' Reads the Documentadores table into either a read-only grid or a combo, ordered by nbDoc. Both
''' queries begin with "WHERE idDoc IS NOT NULL", so a caller's sWhere can be appended as further "
''' AND ..." conditions. In the grid, users whose Nivel_Usuario is not 99 see only the name and the
''' next column.
''' </summary>
Module Modulos_sql_Documentadores

    ''' <summary>
    ''' sWhere is appended with no space added, so it must start with its own leading space.
    ''' </summary>
    Sub Cargar_Documentadores_Datagrid(ByVal dgv As DataGridView, ByVal sWhere As String)

        Dim dsData As New DataSet

        Dim sqltmp As String = "SELECT idDoc"
        sqltmp += ", nbDoc"
        sqltmp += ", Direccion"
        sqltmp += ", Telefono"
        sqltmp += ", Movil"
        sqltmp += ", eMail"
        sqltmp += ", Empleado"
        sqltmp += ", PASSWORD"
        sqltmp += ", NivelAcceso"
        sqltmp += ", idTipoDoc"
        sqltmp += " FROM Documentadores"
        sqltmp += " WHERE idDoc IS NOT NULL" 'PARA QUE SALGAN TODOS LOS CONCEPTOS

        If Trim(sWhere) <> "" Then
            sqltmp += sWhere
        End If
        sqltmp += " ORDER BY nbDoc"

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

        ' For a level below 99, only nbDoc and Direccion (indexes 1 and 2) stay visible.
        If Nivel_Usuario <> 99 Then
            dgv.Columns(0).Visible = False
            For I As Int16 = 3 To dgv.ColumnCount - 1
                dgv.Columns(I).Visible = False
            Next
        End If

        dgv.Columns("idDoc").Width = 50
        dgv.Columns("nbDoc").Width = 265

        dgv.Columns("idDoc").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idDoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        'Columna Password oculto para no super usuarios
        If Nivel_Usuario <> 99 Then
            dgv.Columns("Password").Visible = False
        End If

        If dgv.RowCount > 0 Then
            dgv.Item(0, 0).Selected = False 'PARA QUE NO ME PINTE AZUL LA PRIMERA CELDA
        End If
    End Sub

	''' <summary>
	''' Items are appended without clearing the combo first, so calling this twice repeats the list.
	''' No item is selected here.
	''' </summary>
	Sub Cargar_Documentadores_Combo(ByVal controlCombo As ComboBox, ByVal sWhere As String, ByVal bTodos As Boolean, ByVal bNinguno As Boolean)

		Dim sqltmp As String = "SELECT idDoc"
		sqltmp += ", nbDoc"
		sqltmp += " FROM Documentadores"
		sqltmp += " WHERE idDoc IS NOT NULL"

		If Trim(sWhere) <> "" Then
			sqltmp += sWhere
		End If

		sqltmp += " ORDER BY nbDoc"

		If bTodos Then
			controlCombo.Items.Add(New addListaIntChar("[TODOS]", -99, " "))
		End If

		If bNinguno Then
			controlCombo.Items.Add(New addListaIntChar("[Ninguno]", 0, " "))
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
			' Each item's number is idDoc parsed from its text and its text value is the name
			' again. An idDoc that isn't an integer would throw here.
			controlCombo.Items.Add(New addListaIntChar(Trim(CStr(dtAux.Rows(I)("nbDoc"))), CInt(Trim(CStr(dtAux.Rows(I)("idDoc")))), Trim(CStr(dtAux.Rows(I)("nbDoc")))))
		Next
		dtAux = Nothing
	End Sub

End Module

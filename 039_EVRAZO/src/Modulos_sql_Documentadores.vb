''' <summary>
''' Loads rows from the Documentadores table into either a grid or a combo box. Both routines build
''' the same base query in the shared sql variable: a caller filter goes after "WHERE idDoc IS NOT
''' NULL", and rows are ordered by nbDoc. The grid routine fills a DataSet through the shared ODBC
''' adapter and the odbcMySQL connection, then hides columns unless Nivel_Usuario is 99. The combo
''' routine reads through the shared ADODB recordset rsInfo on bdMySQL and appends items without
''' clearing the combo first.
''' </summary>
Module Modulos_sql_Documentadores
    '
    Public Sub Cargar_Documentadores_Datagrid(ByVal dgv As DataGridView, ByVal sWhere As String)
        Dim c As Integer
        Dim dsCargaAux As DataSet
        '
        dsCargaAux = New DataSet
        '
        sql = "SELECT idDoc"
        sql = sql & ", nbDoc"
        sql = sql & ", Direccion"
        sql = sql & ", Telefono"
        sql = sql & ", Movil"
        sql = sql & ", eMail"
        sql = sql & ", Empleado"
        sql = sql & ", PASSWORD"
        sql = sql & ", NivelAcceso"
        sql = sql & ", idTipoDoc"
        sql = sql & " FROM Documentadores"
        sql = sql & " WHERE idDoc IS NOT NULL"
        ' sWhere is appended verbatim after the IS NOT NULL condition, so it must begin with a
        ' space and a connective, e.g. " AND Empleado = 1".
        If Trim(sWhere) <> "" Then
            sql = sql & sWhere
        End If
        sql = sql & " ORDER BY nbDoc"
        '
        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        '
        Try
            odbcAdapter.Fill(dsCargaAux)
            '
            dgv.DataSource = dsCargaAux.Tables(0).DefaultView
            '
        Catch ex As Exception
            ' On a fill error the sub returns before any column setup, since the lookups by column
            ' name below need a bound table.
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        '
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        '
        Select Case Nivel_Usuario
            Case 99
            Case Else
                dgv.Columns(0).Visible = False
                For c = 3 To dgv.ColumnCount - 1
                    dgv.Columns(c).Visible = False
                Next c
        End Select
        '
        dgv.Columns("idDoc").Width = 50
        dgv.Columns("nbDoc").Width = 265
        dgv.Columns("idDoc").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idDoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        '
        Select Case Nivel_Usuario
            Case 99
            Case Else
                dgv.Columns("Password").Visible = False
        End Select
        '
        If dgv.RowCount > 0 Then
            dgv.Item(0, 0).Selected = False
        End If
        '
    End Sub
    Public Sub Cargar_Documentadores_Combo(ByVal controlCombo As ComboBox, ByVal sWhere As String, ByVal bTodos As Boolean, ByVal bNinguno As Boolean)

        sql = "SELECT idDoc"
        sql = sql & ", nbDoc"
        sql = sql & " FROM Documentadores"
        sql = sql & " WHERE idDoc IS NOT NULL"
        If Trim(sWhere) <> "" Then
            sql = sql & sWhere
        End If
        sql = sql & " ORDER BY nbDoc"
        '
        rsInfo = New ADODB.Recordset
        rsInfo.Open(sql, bdMySQL)
        '
        If bTodos = True Then
            controlCombo.Items.Add(New addListaIntChar("[TODOS]", -99, " "))
        End If
        If bNinguno = True Then
            controlCombo.Items.Add(New addListaIntChar("[Ninguno]", 0, " "))
        End If
        '
        Do Until rsInfo.EOF
            controlCombo.Items.Add(New addListaIntChar(Trim(rsInfo.Fields("nbDoc").Value), Trim(rsInfo.Fields("idDoc").Value), Trim(rsInfo.Fields("nbDoc").Value)))
            rsInfo.MoveNext()
        Loop
        rsInfo.Close()
        rsInfo = Nothing
        '
    End Sub
    '
End Module

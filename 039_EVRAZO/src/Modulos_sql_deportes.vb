' Reads sport concepts (Conceptos rows with idTipo 4) and shows them in a DataGridView, a ComboBox
' or a ToolStripComboBox, or stores them in Array_Deportes. Array_Deportes is indexed directly by
' idConcepto, with the name in sDes and the abbreviation in sSig. Both the grid loader and
' Cargar_Deportes_Array write to it, and the grid loader overwrites only the entries for the rows
' it shows. Every query passes through the shared sql variable.
Imports System.Data.Odbc

Module Modulos_sql_deportes

    ''' <summary>
    ''' Binds sports to the grid in name order, then copies each displayed row into Array_Deportes.
    ''' sWhere is added after a space, so it should start with AND.
    ''' </summary>
    Public Sub Cargar_Deportes_DataGrid(ByVal dgv As DataGridView, ByVal sWhere As String, ByVal bTodos As Boolean)

        Dim ds As New DataSet

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql = sql & " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If

        sql = sql & " ORDER BY nbConcepto"

        'Cargo datos
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch exc As Exception
            MessageBox.Show(exc.Message)
            Return
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' Widths are set by position: column 0 is nbConcepto and column 1 is idConcepto, matching
        ' the order of the select list.
        dgv.Columns(0).Width = 265
        dgv.Columns(1).Width = 50

        If dgv.RowCount > 0 Then
            'Quito la marca (color azul)
            dgv.Item(0, 0).Selected = False
            dgv.Rows(0).Selected = False
        End If

        'Formateo el datagrid
        dgv.Columns("idConcepto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("idConcepto").DefaultCellStyle.BackColor = Color.SkyBlue

        'Cargo array global con la info
        For i As Int16 = 0 To dgv.Rows.Count - 1
            Array_Deportes(dgv.Item(1, i).Value).sDes = dgv.Item(0, i).Value
            Array_Deportes(dgv.Item(1, i).Value).sSig = dgv.Item(2, i).Value
        Next

    End Sub

    ''' <summary>
    ''' Fills the combo with sport names and their idConcepto in name order. bTodos puts a [TODAS]
    ''' item with id -99 first and selects it, and a lone item is auto-selected.
    ''' </summary>
    Public Sub Cargar_Deportes_Combo(ByVal controlCombo As ComboBox, ByVal sWhere As String, ByVal bTodos As Boolean)

        Dim ds As New DataSet

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql = sql & " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If

        sql = sql & " ORDER BY nbConcepto"

        'Cargo datos
        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        controlCombo.Items.Clear()
        If bTodos Then
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        Do While Not rs.EOF
            controlCombo.Items.Add(New addLista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, 0))
            rs.MoveNext()
        Loop
        If bTodos Then
            controlCombo.SelectedIndex = 0
        End If

        rs.Close()
        rs = Nothing

        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Works like Cargar_Deportes_Combo but for a ToolStripComboBox, with the same [TODAS] and
    ''' single-item rules.
    ''' </summary>
    Public Sub Cargar_Deportes_Combo_ToolStrip(ByVal controlCombo As ToolStripComboBox, ByVal sWhere As String, ByVal bTodos As Boolean)

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql = sql & " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If

        sql = sql & " ORDER BY nbConcepto"

        'Cargo datos
        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        controlCombo.Items.Clear()
        If bTodos Then
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        Do While Not rs.EOF
            controlCombo.Items.Add(New addLista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, 0))
            rs.MoveNext()
        Loop
        If bTodos Then
            controlCombo.SelectedIndex = 0
        End If

        rs.Close()
        rs = Nothing

        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub

    'Cargo array de siglas de deportes
    Public Sub Cargar_Deportes_Array()

        'Cargo datos
        sql = "SELECT * FROM Conceptos "
        ' Loads every type-4 concept with no extra filter, so after this call every sport id
        ' present in Conceptos has its entry set. Each id must fall within the bounds of
        ' Array_Deportes.
        sql = sql & " WHERE IdTipo = 4"
        sql = sql & " ORDER BY IdConcepto"

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Do While Not rs.EOF
            Array_Deportes(rs.Fields("IdConcepto").Value).sDes = rs.Fields("nbConcepto").Value
            Array_Deportes(rs.Fields("IdConcepto").Value).sSig = rs.Fields("abrConcepto").Value
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

End Module

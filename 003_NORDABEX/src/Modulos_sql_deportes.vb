' Loads the sports list, meaning Conceptos rows with idTipo 4, into grids, combo boxes and the
' shared Array_Deportes table, which maps each sport id to its name and abbreviation. The grid
' loaders read through an OdbcDataAdapter on odbcMySQL, while the combo and array loaders read
' through an ADODB recordset on bdMySQL. Every loader builds its query in the shared sql variable.
' Both grid loaders also refresh Array_Deportes from the rows they show, and the global iTipoXml
' narrows which sports are listed.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Drawing
Imports System.Windows.Forms

Imports ADODB
Imports System.Runtime.InteropServices

Module Modulos_sql_deportes

    ''' <summary>
    ''' sWhere is appended after the fixed WHERE clause, so it must start with AND or OR. When
    ''' iTipoXml is 2, the list is further limited to a fixed set of sport ids.
    ''' </summary>
    Sub Cargar_Deportes_DataGrid(ByVal dgv As DataGridView, sWhere As String, bTodos As Boolean)

        Dim ds As New DataSet

        sql = "SELECT nbConcepto as nbDeporte, idConcepto as idDeporte, abrConcepto as abrDeporte FROM Conceptos "
        sql += " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then sql += " " & sWhere

        Select Case iTipoXml
            Case 2
                sql += "   AND idConcepto IN(" & Trim(CStr(1)) & "," & Trim(CStr(101)) & "," & Trim(CStr(3)) & "," & Trim(CStr(103)) & "," & Trim(CStr(4)) & "," & Trim(CStr(104)) & "," & Trim(CStr(12)) & "," & Trim(CStr(112)) & "," & Trim(CStr(212)) & "," & Trim(CStr(11)) & "," & Trim(CStr(10)) & ")"
            Case Else
        End Select

        sql += " ORDER BY nbDeporte"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        ' On a query error the message is shown and the routine returns before formatting the grid
        ' or touching Array_Deportes.
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns(0).Width = 265
        dgv.Columns(1).Width = 50

        If dgv.RowCount > 0 Then
            dgv.Item(0, 0).Selected = False                        ' Anula la selección de la fila 0 de las columas 0,1,2,3...
            dgv.Rows.Item(0).Selected = False
        End If

        dgv.Columns("idDeporte").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("idDeporte").DefaultCellStyle.BackColor = Color.SkyBlue

        Dim i As Int16

        ' Copies each shown row into Array_Deportes, indexed by the id in column 1, with the name
        ' from column 0 and the abbreviation from column 2. Every shown id must therefore fit the
        ' array's bounds.
        For i = 0 To dgv.Rows.Count - 1
            Array_Deportes(CInt(dgv.Item(1, i).Value)).sDes = dgv.Item(0, i).Value
            Array_Deportes(CInt(dgv.Item(1, i).Value)).sSig = dgv.Item(2, i).Value
        Next

    End Sub

    ''' <summary>
    ''' Fills the combo with addLista items holding name and id. With bTodos, a "[TODAS]" entry with
    ''' id -99 is put first and selected.
    ''' </summary>
    Sub Cargar_Deportes_Combo(ByVal controlCombo As ComboBox, sWhere As String, bTodos As Boolean)

        Dim ds As New DataSet

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql += " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then sql &= " " & sWhere

        sql += " ORDER BY nbConcepto"

        Dim rstMySQL As New ADODB.Recordset

        rstMySQL.Open(sql, bdMySQL)

        controlCombo.Items.Clear()

        If bTodos Then controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))

        While Not rstMySQL.EOF
            controlCombo.Items.Add(New addLista(Trim(CStr(rstMySQL.Fields("nbConcepto").Value)), rstMySQL.Fields("idConcepto").Value, 0))
            rstMySQL.MoveNext()
        End While

        If bTodos Then controlCombo.SelectedIndex = 0

        rstMySQL.Close()
        rstMySQL = Nothing

        ' A list with a single entry gets it selected, e.g. one sport without bTodos, or bTodos
        ' with no rows, leaving only "[TODAS]".
        If controlCombo.Items.Count = 1 Then controlCombo.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same logic as Cargar_Deportes_Combo, but for a ToolStripComboBox.
    ''' </summary>
    Sub Cargar_Deportes_Combo_ToolStrip(ByVal controlCombo As ToolStripComboBox, sWhere As String, bTodos As Boolean)

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql += " WHERE idTipo = 4"

        If Trim(sWhere) <> "" Then
            sql &= " " & sWhere
        End If

        sql += " ORDER BY nbConcepto"

        Dim rstMySQL As New ADODB.Recordset

        rstMySQL.Open(sql, bdMySQL)

        controlCombo.Items.Clear()

        If bTodos Then controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))

        While Not rstMySQL.EOF
            controlCombo.Items.Add(New addLista(Trim(CStr(rstMySQL.Fields("nbConcepto").Value)), rstMySQL.Fields("idConcepto").Value, 0))
            rstMySQL.MoveNext()
        End While

        If bTodos Then controlCombo.SelectedIndex = 0

        rstMySQL.Close()
        rstMySQL = Nothing

        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Loads every idTipo 4 concept into Array_Deportes by its id without touching any control, so
    ''' the table holds all sports regardless of filters.
    ''' </summary>
    Sub Cargar_Deportes_Array()

        sql = "SELECT * FROM Conceptos "
        sql += " WHERE IdTipo = 4"
        sql += " ORDER BY IdConcepto"

        Dim rstMySQL As New ADODB.Recordset

        rstMySQL.Open(sql, bdMySQL)

        While Not rstMySQL.EOF
            Array_Deportes(rstMySQL.Fields("IdConcepto").Value).sDes = rstMySQL.Fields("nbConcepto").Value
            Array_Deportes(rstMySQL.Fields("IdConcepto").Value).sSig = rstMySQL.Fields("abrConcepto").Value
            rstMySQL.MoveNext()
        End While

        rstMySQL.Close()
        rstMySQL = Nothing

    End Sub

    ''' <summary>
    ''' Lists the distinct sports of competitions that have entries in Servicios, optionally for one
    ''' date. sOrder is required, because it is placed straight after ORDER BY.
    ''' </summary>
    Sub Cargar_Deportes_DataGrid_Servicios(ByVal dgv As DataGridView, sFec As String, ByVal sWhere As String, ByVal sOrder As String)

        Dim ds As New DataSet

        sql = ""
        sql = "SELECT DISTINCT DEP.nbConcepto as nbDeporte"
        sql += ", COM.idDeporte"
        sql += ", DEP.abrConcepto as abrDeporte"
        sql += " FROM Servicios CAL"
        sql += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        ' The idTipo test sits in the join condition, so a competition whose sport is not a type-4
        ' concept still yields a row, with null name and abbreviation.
        sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sql += "                              AND DEP.idTipo      = 4"

        sql += " WHERE CAL.idCompe > 0"

        If sFec <> "" Then
            ' ODBC binds ? placeholders by position, so the single parameter added below fills
            ' this slot. It is added only when sFec is non-empty, which keeps placeholder and
            ' parameter counts equal.
            sql += "   AND CAL.Fecha  = ?"
            sql += "   AND CAL.Fecha <> ''"
        End If

        sql += "   AND idLoc >= 0 AND idVis >= 0"
        sql += "   AND COM.bdPruebas = 0"

        Select Case iTipoXml
            Case 7
                sql += "   AND COM.opcCarrusel <> 0"
            Case 2
                sql += "   AND COM.opcResultados <> 0"
                sql += "   AND COM.idDeporte IN(" & Trim(CStr(1)) & "," & Trim(CStr(101)) & "," & Trim(CStr(3)) & "," & Trim(CStr(103)) & "," & Trim(CStr(4)) & "," & Trim(CStr(104)) & "," & Trim(CStr(12)) & "," & Trim(CStr(112)) & "," & Trim(CStr(212)) & "," & Trim(CStr(11)) & "," & Trim(CStr(10)) & ")"
            Case Else
                sql += "   AND COM.opcResultados <> 0"
        End Select

        sql += "   AND COM.idEstado = " & Trim(CStr(0))

        sql += " ORDER BY " & sOrder

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        ' sFec is passed through Formatear_Fechas with the "D-M-A" and "AMD" codes before binding.
        If sFec <> "" Then odbcAdapter.SelectCommand.Parameters.AddWithValue("@Fecha", Formatear_Fechas(sFec, "D-M-A", "AMD"))

        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns("nbDeporte").Width = 265
        dgv.Columns("idDeporte").Width = 50

        dgv.Columns("idDeporte").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("idDeporte").DefaultCellStyle.BackColor = Color.SkyBlue

        Dim i As Int16
        ' Refreshes Array_Deportes from the shown rows, addressing cells by column name. Each
        ' idDeporte must fall inside the array's bounds.
        For i = 0 To dgv.Rows.Count - 1
            Array_Deportes(dgv.Item("idDeporte", i).Value).sDes = dgv.Item("nbDeporte", i).Value
            Array_Deportes(dgv.Item("idDeporte", i).Value).sSig = dgv.Item("abrDeporte", i).Value
        Next

        dgv.ClearSelection()
    End Sub

End Module

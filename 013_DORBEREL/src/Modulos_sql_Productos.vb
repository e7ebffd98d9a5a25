' Fills product pickers from Agencia_Productos. The grid loader reads through ODBC into a
' read-only DataGridView, while the combo loader walks an ADO recordset into ComboBox items. Both
' build SQL in the shared sql variable.
Imports System.Windows.Forms
Imports ADODB

Module Modulos_sql_Productos
    Public Sub Cargar_Productos_Datagrid(ByVal dgv As DataGridView, ByVal sWhere As String)
        Dim dsData As New Data.DataSet

        sql = "SELECT siglasProducto"
        sql = sql & ", nbProducto"
        sql = sql & ", idProducto"
        sql = sql & ", idTipoProducto"
        sql = sql & ", ncProducto"
        sql = sql & ", PrecioColab"
        sql = sql & ", PrecioCli"
        sql = sql & " FROM Agencia_Productos PRO"
        sql = sql & " WHERE idProducto IS NOT NULL"

        ' sWhere is appended raw after "WHERE idProducto IS NOT NULL", so it must begin with AND
        ' or OR.
        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY siglasProducto"
        odbcAdapter = New Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            ' On failure the message is shown and the grid keeps its previous source, with no
            ' layout applied.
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

        Select Case Nivel_Usuario
            Case 99 'Administradores

            Case Else
        End Select

        'Aplicación de formatos y otros
        dgv.Columns("siglasProducto").Width = 50
        dgv.Columns("nbProducto").Width = 250

        dgv.Columns("siglasProducto").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("siglasProducto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.ClearSelection()
    End Sub

    Public Sub Cargar_Productos_Combo(ByVal cb As ComboBox, ByVal idTipoPro As Integer, ByVal bTodos As Boolean, ByVal sWhere As String)
        sql = "SELECT siglasProducto"
        sql = sql & ", nbProducto"
        sql = sql & ", idProducto"
        sql = sql & ", idTipoProducto"
        sql = sql & " FROM Agencia_Productos PRO"
        sql = sql & " WHERE idProducto IS NOT NULL"
        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY siglasProducto"
        Dim rs As New Recordset
        rs.Open(sql, bdMySQL)

        cb.Items.Clear()
        If bTodos Then
            cb.Items.Add(New addLista(" [TODOS]", -1, 0))
        End If
        While rs.EOF = False
            ' Each item displays "SIGLAS-name" and is built from the product type id and the
            ' abbreviation. A NULL in any of these fields would make Trim fail.
            cb.Items.Add(New addListaIntChar(Trim(rs.Fields("SiglasProducto").Value) & "-" & Trim(rs.Fields("nbProducto").Value), Trim(rs.Fields("idTipoProducto").Value), Trim(rs.Fields("SiglasProducto").Value)))
            rs.MoveNext()
        End While

        rs.Close()
        rs = Nothing

    End Sub


End Module

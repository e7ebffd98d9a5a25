' Reads the Maquinas table in three ways. It loads the machines with Transmisor = 1 and Servidor
' other than -1 into a grid, using an ODBC adapter and a DataSet, or into a combo, using an ADODB
' recordset. It also finds the machine with Servidor = 1, returns its DiscoDat and stores its name
' in Variables_Comunes.Maquina_Servidor. Each routine builds its query in the shared sql variable,
' which overwrites the text the previous call left there.
Option Explicit On

Module Modulos_sql_Servidores

    Public Sub Sacar_Maquinas_Transmisor_Datagrid(ByVal dgv As DataGridView)
        Dim datos As DataSet = New DataSet()
        ' The name is upper-cased in SQL, and DiscoDat is aliased so that it lands in column 1,
        ' which is hidden further down by position.
        sql = "SELECT UPPER(nbMaquina) as Maquina, DiscoDat as nbTransmisor FROM Maquinas"
        sql += " WHERE Servidor <> -1"
        sql += "   AND Transmisor = 1"
        sql += " ORDER BY nbMaquina"

        ' The adapter is kept in the shared Variables_Comunes.odbcAdapter and replaces any adapter
        ' stored there before.
        Variables_Comunes.odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            Variables_Comunes.odbcAdapter.Fill(datos)
            dgv.DataSource = datos.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' Column 1 is nbTransmisor, following the SELECT order. It stays bound to the grid but is
        ' not shown.
        dgv.Columns(1).Visible = False
        dgv.Columns.Item("Maquina").Width = 170

        dgv.ClearSelection()

    End Sub

    Public Sub Sacar_Maquinas_Transmisor_Combo(ByVal controlCombo As ComboBox)
        Dim rsMaquinas As ADODB.Recordset
        sql = "SELECT nbMaquina, DiscoDat, idMaquina FROM Maquinas"
        sql += " WHERE Servidor <> -1"
        sql += "   AND Transmisor = 1"
        sql += " ORDER BY nbMaquina"

        rsMaquinas = New ADODB.Recordset
        rsMaquinas.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        Do While Not rsMaquinas.EOF
            ' Each item carries the upper-cased name as its text, idMaquina as an Integer and
            ' DiscoDat as a string, in that constructor order.
            controlCombo.Items.Add(New addListaIntChar(UCase(rsMaquinas.Fields("nbMaquina").Value), CType(rsMaquinas.Fields("idMaquina").Value, Integer), CStr(rsMaquinas.Fields("DiscoDat").Value)))
            rsMaquinas.MoveNext()
        Loop
        rsMaquinas.Close()

    End Sub

    Public Function Sacar_Unidad_Servidor() As String
        Dim rsMaquinas As ADODB.Recordset
        Dim sCadena As String = ""

        sql = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        sql += " WHERE Servidor = 1"
        rsMaquinas = New ADODB.Recordset
        rsMaquinas.Open(sql, bdMySQL)
        ' If no row has Servidor = 1, the function returns an empty string and Maquina_Servidor
        ' keeps its old value. If several rows match, only the first one the recordset returns is
        ' used.
        If Not rsMaquinas.EOF Then
            sCadena = CStr(rsMaquinas.Fields("DiscoDat").Value)
            Variables_Comunes.Maquina_Servidor = rsMaquinas.Fields("nbMaquina").Value
        End If
        rsMaquinas.Close()
        rsMaquinas = Nothing
        Return sCadena

    End Function


End Module

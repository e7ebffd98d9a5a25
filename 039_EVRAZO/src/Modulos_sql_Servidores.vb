''' <summary>
''' Lists transmitter machines, meaning those where Servidor is not -1 and Transmisor = 1, ordered
''' by name, for either a grid or a combo. It also supplies a fixed drive string. The grid routine
''' fills through the shared ODBC adapter and shows only the upper-cased machine name. The combo
''' routine reads through a local ADODB recordset into addListaIntChar items that carry the name,
''' idMaquina and DiscoDat. Both routines overwrite the shared sql variable.
''' </summary>
Module Modulos_sql_Servidores
    '
    Public Sub Sacar_Maquinas_Transmisor_Datagrid(ByVal dgv As DataGridView)
        Dim dsCargaAux As DataSet
        '
        dsCargaAux = New DataSet
        '
        sql = "SELECT UPPER(nbMaquina) as Maquina, DiscoDat as nbTransmisor FROM Maquinas"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"
        '
        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            odbcAdapter.Fill(dsCargaAux)
            dgv.DataSource = dsCargaAux.Tables(0).DefaultView
        Catch ex As Exception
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
        dgv.Columns(1).Visible = False
        dgv.Columns("Maquina").Width = 170
        '
        dgv.ClearSelection()
        '
    End Sub
    ''' <summary>
    ''' Clears the combo first, so repeated calls do not duplicate entries. CInt and CStr throw if
    ''' idMaquina or DiscoDat is NULL.
    ''' </summary>
    Public Sub Sacar_Maquinas_Transmisor_Combo(ByVal controlCombo As ComboBox)
        Dim rsTEMP As New ADODB.Recordset
        '
        sql = "SELECT nbMaquina, DiscoDat, idMaquina FROM Maquinas"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"
        '
        rsTEMP.Open(sql, bdMySQL)
        '
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        While rsTEMP.EOF = False
            With controlCombo
                ' UCase makes the displayed name match the grid, which upper-cases nbMaquina in
                ' SQL.
                .Items.Add(New addListaIntChar(UCase(rsTEMP.Fields("nbMaquina").Value), CInt(rsTEMP.Fields("idMaquina").Value), CStr(rsTEMP.Fields("DiscoDat").Value)))
            End With
            rsTEMP.MoveNext()
        End While
        rsTEMP.Close()
        '
    End Sub
    ''' <summary>
    ''' Always returns "c:" and never consults the database.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor() As String
        Return "c:"
    End Function
    '
End Module

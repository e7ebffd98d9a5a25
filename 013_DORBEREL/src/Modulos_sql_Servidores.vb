''' <summary>
''' Loads the machines whose Servidor is not -1 and whose Transmisor is 1, sorted by name, into one
''' of three controls. The first is a DataGridView bound through the ODBC adapter on odbcMySQL. The
''' other two are a ComboBox or a ToolStripComboBox, filled row by row from an ADODB recordset on
''' bdMySQL. Each routine writes its query into the shared Variables_Comunes.sql field first.
''' </summary>
Module Modulos_sql_Servidores

    Sub Sacar_Maquinas_Transmisor_Datagrid(ByVal dgv As DataGridView)
        Dim ds As New DataSet

        ' The unqualified sql below is this same module field, so this assignment restarts the
        ' text and the next lines append to it.
        Variables_Comunes.sql = "SELECT UPPER(nbMaquina) as Maquina, DiscoDat as nbTransmisor FROM " _
                              & "Maquinas"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"
        Variables_Comunes.odbcAdapter = New Odbc.OdbcDataAdapter(Variables_Comunes.sql, odbcMySQL)
        Try
            Variables_Comunes.odbcAdapter.Fill(ds)

            dgv.DataSource = ds.Tables(0).DefaultView

        Catch ex As Exception
            ' Returning here skips the formatting below, which indexes columns that exist only
            ' after a successful bind.
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' Index 1 is nbTransmisor only because of the SELECT order, so this leaves just Maquina
        ' visible.
        dgv.Columns(1).Visible = False
        dgv.Columns("Maquina").Width = 170

        dgv.ClearSelection()

    End Sub

    Sub Sacar_Maquinas_Transmisor_Combo(ByVal controlCombo As System.Windows.Forms.ComboBox)

        Variables_Comunes.sql = "SELECT nbMaquina, DiscoDat, idMaquina FROM Maquinas"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open(Variables_Comunes.sql, Variables_Comunes.bdMySQL)
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        Do While Not rs.EOF
            ' Each item holds the uppercased name as text, idMaquina as the integer and DiscoDat
            ' as the string, so CInt and CStr need non-null values in both columns.
            controlCombo.Items.Add(New addListaIntChar(UCase(rs.Fields("nbMaquina").Value), CInt(rs.Fields("idMaquina").Value), CStr(rs.Fields("DiscoDat").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

    End Sub

    Sub Sacar_Maquinas_Transmisor_Combo_ToolStrip(ByVal controlCombo As System.Windows.Forms.ToolStripComboBox)

        Variables_Comunes.sql = "SELECT nbMaquina, DiscoDat, idMaquina FROM Maquinas"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open(Variables_Comunes.sql, Variables_Comunes.bdMySQL)
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        Do While Not rs.EOF
            controlCombo.Items.Add(New addListaIntChar(UCase(rs.Fields("nbMaquina").Value), CInt(rs.Fields("idMaquina").Value), CStr(rs.Fields("DiscoDat").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

    End Sub

    Function Sacar_Unidad_Servidor() As String

        ' The drive is fixed; appending DIRECTORIO_ONLINE to it gives "c:\Drasara\Online\".
        Return "c:"

    End Function

End Module

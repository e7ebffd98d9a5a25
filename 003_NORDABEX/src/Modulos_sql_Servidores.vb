''' <summary>
''' Lists the machines in the Maquinas table that have Transmisor = 1. The grid is bound through the
''' shared ODBC adapter, and the combos are filled row by row from ADODB recordsets. The grid and
''' Sacar_Maquinas_Transmisor leave out machines whose Servidor is -1, while
''' Sacar_Maquinas_Transmisor_Combo includes them.
''' </summary>
Module Modulos_sql_Servidores
    Public Sub Sacar_Maquinas_Transmisor_Datagrid(ByVal dgv As DataGridView)
        Dim dataSet As DataSet = New DataSet()

        sql = "SELECT UPPER(nbMaquina) as Maquina, DiscoDat as nbTransmisor FROM Maquinas"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"

        odbcAdapter = New Odbc.OdbcDataAdapter(sql, odbcMySQL)

        ' When the query fails, the error is shown and the method returns before any grid setup,
        ' so Columns(1) is only accessed once data is bound.
        Try
            odbcAdapter.Fill(dataSet)
            dgv.DataSource = dataSet.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        dgv.Columns(1).Visible = False 'Columna Directorio de Downloads : OCULTAR
        dgv.Columns("Maquina").Width = 170

        dgv.ClearSelection()
    End Sub
    Public Sub Sacar_Maquinas_Transmisor_Combo(ByVal controlCombo As System.Windows.Forms.ComboBox)
        Dim rsMaquinas As ADODB.Recordset
        Dim textoMostrar As String

        sql = "SELECT nbMaquina, DiscoDat, idMaquina FROM Maquinas"
        sql = sql & "   WHERE Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"

        rsMaquinas = New ADODB.Recordset
        rsMaquinas.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        controlCombo.Text = ""

        Do While rsMaquinas.EOF = False
            textoMostrar = UCase(rsMaquinas.Fields("nbMaquina").Value)

            ' The item text is the upper-cased machine name, its number is idMaquina and its code
            ' is DiscoDat.
            controlCombo.Items.Add(New addListaIntChar(textoMostrar, rsMaquinas.Fields("idMaquina").Value, rsMaquinas.Fields("DiscoDat").Value))

            rsMaquinas.MoveNext()
        Loop

        rsMaquinas.Close()

    End Sub
    ''' <summary>
    ''' Unidades (DiscoDat) de las máquinas con transmisor, como texto, para FrmTransmisor.
    ''' </summary>
    Public Sub Sacar_Maquinas_Transmisor(ByVal controlCombo As System.Windows.Forms.ComboBox)
        Dim rsMaquinas As New ADODB.Recordset

        rsMaquinas.Open("SELECT DiscoDat FROM Maquinas WHERE Servidor <> -1 AND Transmisor = 1 ORDER BY nbMaquina", bdMySQL)
        controlCombo.Items.Clear()
        Do While rsMaquinas.EOF = False
            ' The items are plain trimmed strings rather than addListaIntChar objects, so only the
            ' DiscoDat text reaches the combo.
            controlCombo.Items.Add(Trim(rsMaquinas.Fields("DiscoDat").Value))
            rsMaquinas.MoveNext()
        Loop
        rsMaquinas.Close()

    End Sub
    Public Function Sacar_Unidad_Servidor() As String
        Dim unidadServidor As String

        ' The drive is fixed at "c:" and is not read from the database.
        unidadServidor = "c:"

        Sacar_Unidad_Servidor = unidadServidor

    End Function
End Module

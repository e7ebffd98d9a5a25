''' <summary>
''' Fills a toolbar combo or a form combo with machine names read through the shared odbcMysql
''' connection, taking only Maquinas rows where Servidor is not -1 and Transmisor is 1, sorted by
''' nbMaquina. Each entry pairs the upper-cased name with that row's DiscoDat value. The toolbar
''' version also marks the local machine's name. On a query error a message box shows the SQL and
''' the error, and the combo is left empty. A third function returns a fixed drive.
''' </summary>
Module Modulos_sql_Servidores

    Public Sub Sacar_Maquinas_Transmisor_ComboBox_ToolStrip(ByVal controlCombo As ToolStripComboBox)
        Dim sqltmp As String
        Dim iRow As Integer
        Dim tb_Resul As DataTable
        Dim adpt_Resul As System.Data.Odbc.OdbcDataAdapter

        ' Clearing comes before the query, so a failed query leaves no stale entries.
        controlCombo.Items.Clear()

        controlCombo.Text = ""

        sqltmp = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        sqltmp = sqltmp + " WHERE Servidor <> -1"
        sqltmp = sqltmp + "   AND Transmisor = 1"
        sqltmp = sqltmp + " ORDER BY nbMaquina"

        tb_Resul = New DataTable
        Try
            adpt_Resul = New Data.Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            adpt_Resul.Fill(tb_Resul)
            adpt_Resul.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        adpt_Resul = Nothing
        With tb_Resul
            For iRow = 0 To .Rows.Count - 1
                Dim sCad As String
                sCad = UCase(.Rows(iRow).Item("nbMaquina"))
                ' Both sides are upper-cased, so "pc1" matches "PC1"; the entry then holds ".....
                ' PC1 .....", not the bare name.
                If sCad = UCase(Variables_Globales.Maquina) Then
                    sCad = "..... " & sCad & " ....."
                End If
                controlCombo.Items.Add(New addListaChar(sCad, .Rows(iRow).Item("DiscoDat")))
            Next
        End With
        tb_Resul = Nothing
    End Sub


    Public Sub Sacar_Maquinas_Transmisor_ComboBox(controlCombo As ComboBox)
        Dim sqltmp As String
        Dim iRow As Integer
        Dim tb_Resul As DataTable
        Dim adpt_Resul As System.Data.Odbc.OdbcDataAdapter

        sqltmp = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        sqltmp = sqltmp + " WHERE Servidor <> -1"
        sqltmp = sqltmp + "   AND Transmisor = 1"
        sqltmp = sqltmp + " ORDER BY nbMaquina"

        controlCombo.Items.Clear()

        controlCombo.Text = ""
        tb_Resul = New DataTable
        Try
            adpt_Resul = New Data.Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            adpt_Resul.Fill(tb_Resul)
            adpt_Resul.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        adpt_Resul = Nothing
        With tb_Resul
            For iRow = 0 To .Rows.Count - 1
                controlCombo.Items.Add(New addListaChar(UCase(.Rows(iRow).Item("nbMaquina")), .Rows(iRow).Item("DiscoDat")))
            Next
        End With
        tb_Resul = Nothing
    End Sub


    Public Function Sacar_Unidad_Servidor() As String
        ' Always returns "c:" without reading any setting.
        Sacar_Unidad_Servidor = "c:"
    End Function


End Module

' Lists machines from Maquinas that have Transmisor = 1 and Servidor other than -1, sorted by
' name, read through odbcMysql. One routine binds them to a read-only grid and another loads them
' into a combo box. Both use the same filter, so the two controls show the same machines. A third
' function returns a fixed drive string.
Imports System.Data.Odbc

Module Modulos_sql_Servidores

    Public Sub Sacar_Maquinas_Transmisor_Datagrid(dgv As DataGridView)

        Dim ds As DataSet = New DataSet
        Dim sSelect As String

        sSelect = "SELECT UPPER(nbMaquina) as Maquina, DiscoDat as nbTransmisor FROM Maquinas"
        sSelect = sSelect & " WHERE Servidor <> -1"
        sSelect = sSelect & "   AND Transmisor = 1"
        sSelect = sSelect & " ORDER BY nbMaquina"

        ' Uses the module-level odbcAdapter, which is reassigned on each call and not disposed
        ' here. The combo routine instead uses a local adapter.
        odbcAdapter = New OdbcDataAdapter(sSelect, odbcMysql)
        Try
            odbcAdapter.Fill(ds)
            ' If Fill fails, the grid keeps its earlier source, and the layout settings below are
            ' skipped.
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

        ' Column 1 is the DiscoDat value aliased as nbTransmisor. Hiding it leaves only the
        ' machine name visible, but the value stays in the bound view.
        dgv.Columns(1).Visible = False

        dgv.Columns("Maquina").Width = 170

        dgv.ClearSelection()

    End Sub

    Public Sub Sacar_Maquinas_Transmisor_Combo(controlCombo As ComboBox)

        Dim iReg As Integer
        Dim sqltmp As String

        controlCombo.Items.Clear()
        ' The text is cleared as well, so no earlier selection or typed value stays shown after
        ' the reload.
        controlCombo.Text = ""

        sqltmp = "SELECT nbMaquina, DiscoDat, idMaquina FROM Maquinas"
        sqltmp = sqltmp & " WHERE Servidor <> -1"
        sqltmp = sqltmp & "   AND Transmisor = 1"
        sqltmp = sqltmp & " ORDER BY nbMaquina"

        Dim objDataTable As New DataTable

        Try
            Dim objOdbcDataAdapter As New OdbcDataAdapter(sqltmp, odbcMysql)

            objOdbcDataAdapter.Fill(objDataTable)

            objOdbcDataAdapter.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        For iReg = 0 To objDataTable.Rows.Count - 1

            ' Here the name is uppercased in code, while the grid does it in SQL. Each item also
            ' carries idMaquina and DiscoDat.
            controlCombo.Items.Add(New addListaIntChar(UCase(objDataTable.Rows(iReg).Item("nbMaquina")), objDataTable.Rows(iReg).Item("idMaquina"), (objDataTable.Rows(iReg).Item("DiscoDat"))))
        Next


        objDataTable = Nothing

    End Sub


    Public Function Sacar_Unidad_Servidor() As String

        ' Always returns "c:". No lookup is made.
        Sacar_Unidad_Servidor = "c" & ":"

    End Function

End Module

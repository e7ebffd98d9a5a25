''' <summary>
''' Lists the chosen sport's competitions that match fixed filters and passes each ticked one to
''' Generar_Cuadro. Loading fills the sport combo, and choosing a sport reloads the checked list
''' through the shared odbcMySQL connection. The select-all box ticks or unticks every item. The run
''' button works through the ticked items using the sport that is currently selected.
''' </summary>
Public Class frmCuadros

    Private Sub frmCuadros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()
        Cargar_Deportes_Combo(cbDep, "", False)
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        Sacar_Compe_Listas()
    End Sub

    Sub Sacar_Compe_Listas()
        '----------------
        'LISTA DE COMPE
        '----------------
        If cbDep.SelectedIndex >= 0 Then
            lstCom.Items.Clear()

            Dim idDep As String = Trim(cbDep.SelectedItem.indice)

            sql = "SELECT * FROM Competiciones"
            sql = sql & " WHERE idDeporte = ?"
            sql = sql & "   AND idEstado = 0"     'SOLO ABIERTAS
            sql = sql & "   AND idCategoria = 1"  'SOLO JUGADORES
            sql = sql & "   AND idTipoCompe = 2"  'INDIV. ELIMINATORIAS
            sql = sql & " ORDER BY nbCompe"

            Dim dt As New DataTable

            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                ' ODBC binds by position to the single ?, so the parameter name is not used for
                ' matching.
                da.SelectCommand.Parameters.AddWithValue("@idDeporte", idDep)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                MsgBox("Error al cargar las competiciones: " & ex.Message, MsgBoxStyle.Critical)
                ' If the query fails, the list is left empty.
                Exit Sub
            End Try

            For i As Integer = 0 To dt.Rows.Count - 1
                ' The id is padded to five digits, so id 42 named "Copa" shows as "00042-Copa";
                ' the item also carries idCompe and idDeporte.
                lstCom.Items.Add(New addLista(String.Format("{0:00000}", dt.Rows(i)("idCompe")) & "-" & Trim(dt.Rows(i)("nbCompe")), dt.Rows(i)("idCompe"), dt.Rows(i)("idDeporte")))
            Next
            dt = Nothing
        End If
    End Sub

    Private Sub chkTodas_CheckedChanged(sender As Object, e As EventArgs) Handles chkTodas.CheckedChanged
        For i As Int16 = 0 To lstCom.Items.Count - 1
            lstCom.SetItemChecked(i, chkTodas.Checked)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Cursor = Cursors.WaitCursor
        For i As Int16 = 0 To lstCom.Items.Count - 1
            If lstCom.GetItemChecked(i) = True Then
                ' Ticked competitions are handled one after another in list order.
                Generar_Cuadro(cbDep.SelectedItem.indice, lstCom.Items(i).indice, ListBox1, True)
            End If
        Next
        Cursor = Cursors.Default
        MsgBox("fin")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

End Class

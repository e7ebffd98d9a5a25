' Serves server-side lookups. One routine fills a read-only grid with transmitter machines, and
' the other returns a drive letter.
Imports System.Data.Odbc

Module Modulos_sql_Servidores
    '
    Public Sub Sacar_Maquinas_Transmisor(ByVal dgv As DataGridView)
        Dim rsSacarClasificaciones As New DataSet()
        '
        Dim sSql As String = ""
        '
        sSql = "SELECT UPPER(nbMaquina) as Maquina, DiscoDat as nbTransmisor FROM Maquinas"
        sSql = sSql & " WHERE Servidor <> -1"
        sSql = sSql & "   AND Transmisor = 1"
        sSql = sSql & " ORDER BY nbMaquina"
        '
        odbcAdapter = New Odbc.OdbcDataAdapter(sSql, odbcMysql)
        '
        Try
            odbcAdapter.Fill(rsSacarClasificaciones)
            dgv.DataSource = rsSacarClasificaciones.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On failure the grid keeps its previous data and formatting.
            Exit Sub
        End Try
        '
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' Column 1 is nbTransmisor, kept bound but hidden so only the machine name shows.
        dgv.Columns(1).Visible = False
        dgv.Columns("Maquina").Width = 170
        dgv.ClearSelection()
    End Sub
    '
    Public Function Sacar_Unidad_Servidor() As String
        ' Always returns the fixed value "c:".
        Dim sUnidad As String = "c:"
        '
        Return sUnidad
    End Function

End Module

Imports System.Data.Odbc

Module Modulos_sql_Competiciones

    ''' <summary>
    ''' Carga las competiciones en el grid. iDep &gt; 0 filtra un deporte, iEstado &gt;= 0 un estado
    ''' (0 EN CURSO, 7 FINALIZADAS). sWhere se añade tal cual (" AND ...").
    ''' </summary>
    Public Sub Cargar_Competiciones_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Integer, ByVal iEstado As Short, ByVal sWhere As String)
        Dim ds As New DataSet
        Dim sqltmp As String

        sqltmp = "SELECT idCompe, nbCompe, Temporada, idCompeUnico, idTipoCompe, idTipoEquipo, NJornadas, Division"
        sqltmp = sqltmp & ", opcAgencia, opcCarrusel, IFNULL(FechaInicio,'') AS FechaInicio, IFNULL(FechaFin,'') AS FechaFin, idEstado"
        sqltmp = sqltmp & " FROM Competiciones"
        sqltmp = sqltmp & " WHERE idCompe > 0"
        If iEstado >= 0 Then sqltmp = sqltmp & " AND idEstado = ?"
        If iDep > 0 Then sqltmp = sqltmp & " AND idDeporte = ?"
        If sWhere <> "" Then sqltmp = sqltmp & sWhere
        sqltmp = sqltmp & " ORDER BY nbCompe"

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            If iEstado >= 0 Then da.SelectCommand.Parameters.AddWithValue("@idEstado", iEstado)
            If iDep > 0 Then da.SelectCommand.Parameters.AddWithValue("@idDeporte", iDep)
            da.Fill(ds)
            da.Dispose()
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

        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ClearSelection()
    End Sub

End Module

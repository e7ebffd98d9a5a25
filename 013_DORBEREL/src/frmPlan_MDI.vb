Imports System.Data.Odbc

''' <summary>
''' Planificación: una fila por partido del periodo y servicio contratado por un cliente (su
''' competición, o su equipo en casa/fuera), con lo planificado en Agencia_Planificacion, más los
''' servicios especiales. Doble clic en una fila (iRowPla) abre frmPlanificar_Opciones.
''' </summary>
Public Class frmPlan_MDI

    Private Sub frmPlan_MDI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If sFechaDesde = "" Then Obtener_Fechas_Desde_Hasta()
        txt_FechaDesde.Text = sFechaDesde
        txt_FechaHasta.Text = sFechaHasta
        iRowPla = -1
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        If Fecha_Correcta(False, "FECHA DESDE", txt_FechaDesde.Text, "DMA", 10, "-", True) = False Then Exit Sub
        If Fecha_Correcta(False, "FECHA HASTA", txt_FechaHasta.Text, "DMA", 10, "-", True) = False Then Exit Sub
        sFechaDesde = txt_FechaDesde.Text
        sFechaHasta = txt_FechaHasta.Text
        Cargar_Planificacion()
    End Sub

    Public Sub Cargar_Planificacion()
        Dim sCampos As String
        Dim oTabla As New DataTable

        sCampos = "SELECT '' as Estado"
        sCampos += ", CONCAT(SUBSTRING(%F,7,2),'-',SUBSTRING(%F,5,2),'-',SUBSTRING(%F,1,4)) as Dia"
        sCampos += ", %H as Hora, %L as nbLoc, %V as nbVis, %S as TP, IFNULL(PRO.nbProducto,'') as nbProducto"
        sCampos += ", IFNULL(CONCAT(COL.Apellido1,' ',COL.Apellido2,', ',COL.Nombre),'') as nbColaborador"
        sCampos += ", IFNULL(COL.Movil,'') as MovilColaborador"
        sCampos += ", IFNULL(%LOC,'') as Localidad, IFNULL(%PRO,'') as Provincia"
        sCampos += ", IFNULL(PLA.Observaciones,'') as Observaciones, IFNULL(PLA.Km,0) as Km"
        sCampos += ", IFNULL(PLA.PrecioCli,0) as PrecioCli, IFNULL(PLA.idTipoPrecioCli,0) as idTipoPrecioCli"
        sCampos += ", IFNULL(EXC.idCompe,0) as Excluido, IFNULL(PLA.idEstado,0) as idEstado, IFNULL(PLA.idEspecial,0) as idEspecial"
        sCampos += ", IFNULL(PLA.idPlanificacion,0) as idPlanificacion, IFNULL(PLA.idColaborador,0) as idColaborador"
        sCampos += ", %T.idCompe as idCompe, %T.idCal as idCal, %T.Jornada as Jornada, %T.codFase as codFase"
        sCampos += ", %T.idLoc as idLoc, %T.idVis as idVis, %C as idCliente, %S as siglasProducto"
        sCampos += ", IFNULL(PRO.idTipoProducto,0) as idTipoProducto, %D as idDeporte"
        sCampos += ", CASE IFNULL(PLA.usrEnvio,'') WHEN '' THEN '' ELSE '@' END as Enviado"
        sCampos += ", IFNULL(PLA.usrEnvio,'') as usrEnvio, '' as CronicaRefresh"

        'Partidos de las competiciones (o equipos) con servicio de algún cliente
        sql = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(sCampos, "%F", "CAL.Fecha"), "%H", "CAL.Hora"), _
                  "%LOC", "IFNULL(PLA.Localidad,EST.Localidad)"), "%PRO", "IFNULL(PLA.Provincia,EST.Provincia)"), _
                  "%L", "CAL.nbLoc"), "%V", "CAL.nbVis"), "%S", "SER.SiglasProducto"), "%T", "CAL"), "%C", "SER.idCliente"), "%D", "COM.idDeporte")
        sql += " FROM Calendario CAL"
        sql += " INNER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sql += " INNER JOIN Agencia_Servicios SER ON SER.idCompe = CAL.idCompe"
        sql += "       AND (SER.idEquipo = 0 OR (SER.idEquipo = CAL.idLoc AND SER.chkLoc = 1) OR (SER.idEquipo = CAL.idVis AND SER.chkVis = 1))"
        sql += " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.idProducto = SER.idProducto"
        sql += " LEFT OUTER JOIN Estadios EST ON EST.idEstadio = CAL.idEstadio"
        sql += " LEFT OUTER JOIN Agencia_Planificacion PLA ON PLA.idCompe = CAL.idCompe AND PLA.idCal = CAL.idCal"
        sql += "       AND PLA.idCliente = SER.idCliente AND PLA.SiglasProducto = SER.SiglasProducto AND PLA.idEspecial = 0"
        sql += " LEFT OUTER JOIN Agencia_Colaboradores COL ON COL.idColaborador = PLA.idColaborador"
        sql += " LEFT OUTER JOIN Agencia_PartidosExcluidos EXC ON EXC.idCompe = CAL.idCompe AND EXC.idCal = CAL.idCal"
        sql += "       AND EXC.idCliente = SER.idCliente AND EXC.idTipoProducto = PRO.idTipoProducto"
        sql += " WHERE CAL.Fecha BETWEEN ? AND ?"

        'Servicios especiales
        sql += " UNION ALL "
        sql += Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(sCampos, "%F", "PLA.Fecha"), "%H", "PLA.Hora"), _
                  "%LOC", "PLA.Localidad"), "%PRO", "PLA.Provincia"), _
                  "%L", "PLA.nbLoc"), "%V", "PLA.nbVis"), "%S", "PLA.SiglasProducto"), "%T", "PLA"), "%C", "PLA.idCliente"), "%D", "PLA.idDeporte")
        sql += " FROM Agencia_Planificacion PLA"
        sql += " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.SiglasProducto = PLA.SiglasProducto"
        sql += " LEFT OUTER JOIN Agencia_Colaboradores COL ON COL.idColaborador = PLA.idColaborador"
        sql += " LEFT OUTER JOIN Agencia_PartidosExcluidos EXC ON EXC.idCompe = PLA.idCompe AND EXC.idCal = PLA.idCal"
        sql += "       AND EXC.idCliente = PLA.idCliente AND EXC.idTipoProducto = PLA.idTipoProducto"
        sql += " WHERE PLA.idEspecial > 0 AND PLA.Fecha BETWEEN ? AND ?"
        sql += " ORDER BY 2, 3, 4, TP"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        For iConsulta As Integer = 1 To 2
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Desde", Formatear_Fechas(sFechaDesde, "D-M-A", "AMD"))
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Hasta", Formatear_Fechas(sFechaHasta, "D-M-A", "AMD"))
        Next
        Try
            odbcAdapter.Fill(oTabla)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' Rejilla sin enlazar: las ventanas de planificación escriben en sus celdas
        dgvPla.Rows.Clear()
        dgvPla.Columns.Clear()
        For Each oCol As DataColumn In oTabla.Columns
            dgvPla.Columns.Add(oCol.ColumnName, oCol.ColumnName)
        Next
        For Each oFila As DataRow In oTabla.Rows
            dgvPla.Rows.Add(oFila.ItemArray.Select(Function(v) If(IsDBNull(v), "", Trim(CStr(v)))).ToArray())
        Next
        For iCol As Integer = dgvPla.Columns("Excluido").Index To dgvPla.ColumnCount - 1
            dgvPla.Columns(iCol).Visible = False
        Next
        dgvPla.Columns("Estado").Width = 20
        dgvPla.Columns("nbColaborador").Width = 200

        For iRow As Integer = 0 To dgvPla.RowCount - 1
            If CInt(dgvPla.Item("Excluido", iRow).Value) <> 0 Then
                dgvPla.Item("Estado", iRow).Style.BackColor = Color.LightGray
            ElseIf CInt(dgvPla.Item("idEstado", iRow).Value) = 7 Then
                dgvPla.Item("Estado", iRow).Style.BackColor = Color.LightGreen
            ElseIf CInt(dgvPla.Item("idColaborador", iRow).Value) > 0 Then
                dgvPla.Item("Estado", iRow).Style.BackColor = ColorTranslator.FromHtml("#FFFF00")
            End If
        Next
        dgvPla.ClearSelection()
        iRowPla = -1
    End Sub

    Private Sub dgvPla_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPla.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        iRowPla = e.RowIndex
        bRefresPlanificar = False
        Dim frm As New frmPlanificar_Opciones
        frm.ShowDialog()
        If bRefresPlanificar Then Cargar_Planificacion()
    End Sub

    Private Sub btnConfirmar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirmar.Click
        If dgvPla.CurrentRow Is Nothing Then Exit Sub
        iRowPla = dgvPla.CurrentRow.Index
        If CInt(dgvPla.Item("idPlanificacion", iRowPla).Value) = 0 Or CInt(dgvPla.Item("idColaborador", iRowPla).Value) = 0 Then
            MsgBox("EL SERVICIO NO TIENE COLABORADOR ASIGNADO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Confirmar_Servicio_Planificado(dgvPla, False, "")
        dgvPla.Item("Estado", iRowPla).Style.BackColor = Color.LightGreen
        MsgBox("SERVICIO CONFIRMADO", MsgBoxStyle.Information, "")
    End Sub

End Class

' Lets the user pick a client and one of its competition/team services, browse that team's
' matches, and add or remove per-match exclusions by product type (chronicles, photos or both) in
' Agencia_PartidosExcluidos. Reads go through the ODBC connection odbcMySQL into three read-only
' grids: dgvSER for services, dgvCAL for the selected service's calendar and dgvEXC for existing
' exclusions; writes go through the ADODB connection bdMySQLWriter. The indexes iRowSer, iRowCal
' and iRowExc hold the current pick in each grid, with -1 meaning none. Each grid reload resets
' its index, because the old row number would point at different data. The flow is client, then
' service row, then calendar row before excluding, or an exclusion row before deleting.
Imports System.Data.Odbc
Imports ADODB

Public Class frmExcluir

    Private Sub frmExcluir_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' The client combo is loaded with an extra filter clause; the department combo's entry
        ' with indice -99 is the one that Sacar_Servicios_Clientes treats as no sport filter.
        Cargar_Clientes_Combo(Me.cbCli, False, " AND idEstado = 0")
        Cargar_Conceptos_Combo(True, Me.cbDep, 4, "nbConcepto", "[TODOS]", "-99")
        Me.cbDep.SelectedIndex = 0

        Me.cbTipoPro.Items.Clear()
        Me.cbTipoPro.Items.Add(New addLista("Crónicas", 1, 0))
        Me.cbTipoPro.Items.Add(New addLista("Fotografías", 2, 0))
        Me.cbTipoPro.Items.Add(New addLista("Crónicas y Fotografías", 3, 0))
        ' Index 2 is the combined entry (indice 3), so by default btn_Excluir writes both product
        ' types.
        Me.cbTipoPro.SelectedIndex = 2

        ' Nothing is selected yet; -1 is the "no row" value that btn_Excluir, btn_Eliminar and
        ' chk_Excluidos test before using these indexes as grid rows.
        iRowSer = -1
        iRowExc = -1
        iRowCal = -1

    End Sub

    Private Sub cbCli_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCli.SelectedIndexChanged

        If Me.cbCli.SelectedIndex < 0 Then Exit Sub

        ' Copies the selected client's indice into the text box.
        Me.txt_idCli.Text = Trim(Me.cbCli.SelectedItem.indice)

        ' A new client invalidates every grid row index, so all three are reset before the grids
        ' reload.
        iRowSer = -1
        iRowCal = -1
        iRowExc = -1
        ' dgvCAL is emptied before chkLoc/chkVis are cleared. Their CheckedChanged handlers call
        ' Refrescar_Calendario, whose loop then has no rows and never indexes dgvSER with iRowSer
        ' = -1.
        Me.dgvCAL.DataSource = Nothing
        Me.dgvEXC.DataSource = Nothing
        Me.chk_Excluidos.Checked = False

        Me.chkLoc.Checked = False
        Me.chkVis.Checked = False

        Sacar_Servicios_Clientes(Me.dgvSER)
        ' Called directly as well, because setting chk_Excluidos to False raises no event when it
        ' was already unchecked, and the exclusion list must still show the new client.
        Sacar_Excluidos(Me.dgvEXC, -1)

    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbDep.SelectedIndexChanged

        If Me.cbDep.SelectedIndex < 0 Then Exit Sub
        iRowSer = -1
        iRowCal = -1
        Me.dgvCAL.DataSource = Nothing
        ' The exclusion index is only reset when the box was checked, because unchecking it
        ' reloads dgvEXC through its CheckedChanged handler; if it was already unchecked, dgvEXC
        ' is left as it is and iRowExc stays valid.
        If Me.chk_Excluidos.Checked Then iRowExc = -1
        Me.chk_Excluidos.Checked = False
        Sacar_Servicios_Clientes(Me.dgvSER)

    End Sub

    ''' <summary>
    ''' Fills the grid with the distinct competition/team services of the selected client in
    ''' competitions with idEstado 0, optionally limited to the sport chosen in cbDep.
    ''' </summary>
    Sub Sacar_Servicios_Clientes(ByVal dgv As DataGridView)

        Dim Ds As DataSet
        Ds = New DataSet

        If Me.cbCli.SelectedIndex < 0 Then Exit Sub

        sql = "SELECT DISTINCT IFNULL(DEP.abrConcepto,'') as abrDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", nbEquipo"
        ' chkLoc and chkVis are stored as 0/1 and shown as NO/SI; any other value becomes an empty
        ' string, which dgvSER_CellClick then ignores.
        sql = sql & ", CASE SER.chkLoc "
        sql = sql & "    WHEN 0 THEN 'NO'"
        sql = sql & "    WHEN 1 THEN 'SI'"
        sql = sql & "    ELSE   ''"
        sql = sql & "  END as chkLoc"
        sql = sql & ", CASE SER.chkVis "
        sql = sql & "    WHEN 0 THEN 'NO'"
        sql = sql & "    WHEN 1 THEN 'SI'"
        sql = sql & "    ELSE   ''"
        sql = sql & "  END as chkVis"
        sql = sql & ", SER.idCompe"
        sql = sql & ", SER.idEquipo"
        sql = sql & ", COM.idDeporte"
        sql = sql & " FROM Agencia_Servicios SER"
        sql = sql & " LEFT OUTER JOIN Competiciones     COM     ON SER.idCompe  = COM.idCompe"
        sql = sql & " LEFT OUTER JOIN Conceptos         DEP     ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                          AND DEP.idTipo     = 4"
        sql = sql & " LEFT OUTER JOIN Equipos EQU           ON SER.idEquipo  = EQU.idEquipo"
        ' The team join only applies when idEquipo > 0, so a service with idEquipo 0 still
        ' appears, with an empty team name.
        sql = sql & "                                      AND SER.idEquipo > 0"
        sql = sql & "  WHERE idCliente = " & Trim(Me.cbCli.SelectedItem.indice)
        ' Although the competition join is outer, this condition drops services whose competition
        ' has no matching row or an idEstado other than 0.
        sql = sql & "    AND COM.idEstado = 0"


        Select Case Me.cbDep.SelectedItem.indice
            ' -99 adds no condition, so all sports are listed; any other indice restricts the list
            ' to that sport.
            Case -99
            Case Else
                sql = sql & "    AND COM.idDeporte = " & Trim(Me.cbDep.SelectedItem.indice)
        End Select

        sql = sql & " ORDER BY idDeporte, nbCompe, nbEquipo"


        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(Ds)
            dgv.DataSource = Ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On a query error the message is shown and the column setup below is skipped; the
            ' grid keeps whatever it showed before.
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns("abrDeporte").HeaderText = "Deporte"
        dgv.Columns("chkLoc").HeaderText = "Casa"
        dgv.Columns("chkVis").HeaderText = "Fuera"

        dgv.Columns("nbCompe").Width = 250
        dgv.Columns("nbEquipo").Width = 250

        dgv.ClearSelection()

    End Sub

    Private Sub dgvSER_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSER.CellClick

        ' Header clicks arrive with RowIndex -1 and are ignored, so they don't change the current
        ' selection.
        If e.RowIndex < 0 Then Exit Sub

        iRowSer = e.RowIndex
        ' The calendar is about to be reloaded for the new service, so any previously picked match
        ' row no longer applies.
        iRowCal = -1

        ' Syncs the home/away boxes with the service's flags; an empty value leaves the box as it
        ' was. Changing a box already fires Refrescar_Calendario on the old calendar rows.
        Select Case Me.dgvSER.Item("chkLoc", iRowSer).Value
            Case "NO"
                Me.chkLoc.Checked = False
            Case "SI"
                Me.chkLoc.Checked = True
        End Select

        Select Case Me.dgvSER.Item("chkVis", iRowSer).Value
            Case "NO"
                Me.chkVis.Checked = False
            Case "SI"
                Me.chkVis.Checked = True
        End Select

        'se rellena el calendario del servicio
        Sacar_Calendario(Me.dgvCAL, e.RowIndex)

        'se resetean los filtros del calendario
        Refrescar_Calendario()

        ' The "only this service" filter needs iRowSer, so the box is made visible once a service
        ' row has been picked.
        Me.chk_Excluidos.Visible = True

    End Sub
    Private Sub dgvSER_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSER.CellContentClick

    End Sub

    Private Sub dgvSER_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvSER.CellPainting
        Merge_DatagridView(Me.dgvSER, e)
    End Sub

    ''' <summary>
    ''' Writes one exclusion row per product type for the selected calendar match, skipping types
    ''' already excluded, then reloads dgvEXC in the mode set by chk_Excluidos.
    ''' </summary>
    Private Sub btn_Excluir_Click(sender As System.Object, e As System.EventArgs) Handles btn_Excluir.Click

        Const Solo_Excluido As Boolean = True
        Const No_Excluido As Boolean = False

        Dim target As Short = 0
        Dim ind As Short = 0

        Dim iType As Short

        Dim RS As ADODB.Recordset

        If Me.cbTipoPro.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN TIPO DE PRODUCTO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If iRowCal = -1 Then
            MsgBox("DEBES DE ELEGIR UN PARTIDO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Indice 3 expands to the range 1 to 2, so the loop writes both chronicles (1) and photos
        ' (2). Indice 1 or 2 gives a one-pass range, for example 2 To 2.
        Select Case Me.cbTipoPro.SelectedItem.indice
            Case 3
                target = 1
                ind = 2
            Case Else
                target = Me.cbTipoPro.SelectedItem.indice
                ind = Me.cbTipoPro.SelectedItem.indice
        End Select

        For iType = target To ind

            ' Looks for an existing exclusion with the same client, competition, match and type; a
            ' row is only added when none is found, so repeated clicks create no duplicates.
            sql = "SELECT * FROM Agencia_PartidosExcluidos"
            sql = sql & " WHERE idCliente = " & Trim(Me.cbCli.SelectedItem.indice)
            sql = sql & "   AND idCompe = " & Trim(Me.dgvCAL.Item("idCompe", iRowCal).Value)
            sql = sql & "   AND idCal   = " & Trim(Me.dgvCAL.Item("idCal", iRowCal).Value)
            sql = sql & "   AND idTipoProducto = " & Trim(iType)


            RS = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking allows AddNew/Update through this recordset
            ' on the writer connection.
            RS.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If RS.EOF Then
                RS.AddNew()
                RS.Fields("idCliente").Value = Trim(Me.cbCli.SelectedItem.indice)
                RS.Fields("idCompe").Value = Trim(Me.dgvCAL.Item("idCompe", iRowCal).Value)
                RS.Fields("idCal").Value = Trim(Me.dgvCAL.Item("idCal", iRowCal).Value)
                ' The home and away team ids are stored with the exclusion; Sacar_Excluidos
                ' filters on them when only one service's exclusions are shown.
                RS.Fields("idLoc").Value = Trim(Me.dgvCAL.Item("idLoc", iRowCal).Value)
                RS.Fields("idVis").Value = Trim(Me.dgvCAL.Item("idVis", iRowCal).Value)
                RS.Fields("idTipoProducto").Value = Trim(iType)
                RS.Update()
            End If
            RS.Close()
            RS = Nothing
        Next

        ' The match pick is cleared so the next exclusion needs a fresh calendar click.
        iRowCal = -1
        Me.dgvCAL.ClearSelection()


        Select Case Me.chk_Excluidos.Checked
            Case No_Excluido
                Sacar_Excluidos(Me.dgvEXC, -1)
            Case Solo_Excluido
                Sacar_Excluidos(Me.dgvEXC, iRowSer)
        End Select

    End Sub

    ''' <summary>
    ''' Deletes the exclusion for one product type, the one in the selected dgvEXC row, after a
    ''' yes/no confirmation, then reloads dgvEXC in the current filter mode.
    ''' </summary>
    Private Sub btn_Eliminar_Click(sender As System.Object, e As System.EventArgs) Handles btn_Eliminar.Click
        Const Solo_Excluido As Boolean = True

        If iRowExc = -1 Then
            MsgBox("DEBES DE ELEGIR UN PARTIDO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        SiNo = MsgBox("SE VAN A ELIMIAR ESTE PARTIDO DE LA LISTA DE EXCLUIDOS " & vbCr & vbCr & "¿ESTÁS SEGURO ?", MsgBoxStyle.Question + vbYesNo)

        If SiNo = vbNo Then Exit Sub

        'Borrado del partido de la tabla de PartidosExcluidos
        sql = "DELETE FROM Agencia_PartidosExcluidos"
        ' The ? placeholders are bound by position, so the Agregar_Parametro calls below must stay
        ' in this same order.
        sql = sql & " WHERE idCliente = ?"
        sql = sql & "   AND idCompe = ?"
        sql = sql & "   AND idCal   = ?"
        sql = sql & "   AND idTipoProducto = ?"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        cmd.CommandType = CommandTypeEnum.adCmdText
        Agregar_Parametro(cmd, "idCliente", Trim(Me.cbCli.SelectedItem.indice))
        Agregar_Parametro(cmd, "idCompe", Trim(Me.dgvEXC.Item("idCompe", iRowExc).Value))
        Agregar_Parametro(cmd, "idCal", Trim(Me.dgvEXC.Item("idCal", iRowExc).Value))
        Agregar_Parametro(cmd, "idTipoProducto", Trim(Me.dgvEXC.Item("idTipoProducto", iRowExc).Value))
        cmd.Execute()

        MsgBox("PARTIDO BORRADO", MsgBoxStyle.Information, "")

        ' The deleted row is gone from the reloaded grid, so its index is cleared.
        iRowExc = -1

        Select Case Me.chk_Excluidos.Checked
            Case Not Solo_Excluido
                Sacar_Excluidos(Me.dgvEXC, -1)
            Case Solo_Excluido
                Sacar_Excluidos(Me.dgvEXC, iRowSer)
        End Select
    End Sub

    ''' <summary>
    ''' Every value is bound as an input varchar of its own length; Math.Max keeps the size at least
    ''' 1, so "1234" gets size 4 and an empty string gets size 1 instead of 0.
    ''' </summary>
    Private Sub Agregar_Parametro(ByVal cmd As ADODB.Command, ByVal nombre As String, ByVal valor As String)
        cmd.Parameters.Append(cmd.CreateParameter(nombre, DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(valor)), valor))
    End Sub

    ''' <summary>
    ''' Loads the matches of the service in row iRow of dgvSER: its competition, where its team
    ''' plays either at home (idLoc) or away (idVis).
    ''' </summary>
    Sub Sacar_Calendario(ByVal dgv As DataGridView, ByVal iRow As Short)
        Dim Ds As DataSet
        Ds = New DataSet

        sql = "SELECT codFase "
        sql = sql & ", Jornada"
        sql = sql & ", nbLoc"
        sql = sql & ", nbVis"
        ' Fecha is cut as a YYYYMMDD string and rebuilt as DD-MM-YYYY for display.
        sql = sql & ", CONCAT(SUBSTRING(Fecha,7,2) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,1,4)) AS Dia"
        sql = sql & ", idLoc"
        sql = sql & ", idVis"
        sql = sql & ", idCal"
        sql = sql & ", idCompe"
        sql = sql & " FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(Me.dgvSER.Item("idCompe", iRow).Value)
        sql = sql & "   AND (idLoc = " & Trim(Me.dgvSER.Item("idEquipo", iRow).Value)
        sql = sql & " OR idVis = " & Trim(Me.dgvSER.Item("idEquipo", iRow).Value) & ")"

        ' Phases are listed highest code first, then by matchday within each phase.
        sql = sql & " ORDER BY codFase DESC, Jornada"


        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(Ds)
            dgv.DataSource = Ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns("codFase").HeaderText = "Fase"
        dgv.Columns("Jornada").HeaderText = "Jornada"

        dgv.Columns("codFase").Width = 30
        dgv.Columns("Jornada").Width = 25
        dgv.Columns("nbLoc").Width = 200
        dgv.Columns("nbVis").Width = 200

        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' With iRow = -1 it lists all of the client's exclusions in competitions with idEstado 0.
    ''' Otherwise only those matching the competition and team of dgvSER row iRow are listed, where
    ''' the team is the stored home or away side.
    ''' </summary>
    Sub Sacar_Excluidos(ByVal dgv As DataGridView, ByVal iRow As Short)
        Dim Ds As DataSet
        Ds = New DataSet

        sql = ""
        sql = sql & "SELECT IFNULL(DEP.abrConcepto,'') as abrDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", CAL.codFase "
        sql = sql & ", CAL.Jornada"
        sql = sql & ", CAL.nbLoc"
        sql = sql & ", CAL.nbVis"
        ' Product type 1 is shown as CRO and 2 as FOT; idTipoProducto itself stays in the grid
        ' because btn_Eliminar reads it from the selected row.
        sql = sql & ", CASE EXC.idTipoProducto "
        sql = sql & "    WHEN 1 THEN 'CRO'"
        sql = sql & "    WHEN 2 THEN 'FOT'"
        sql = sql & "    ELSE   ''"
        sql = sql & "  END as Tipo"
        sql = sql & ", CAL.idLoc"
        sql = sql & ", CAL.idVis"
        sql = sql & ", CAL.idCal"
        sql = sql & ", EXC.idCompe"
        sql = sql & ", EXC.idTipoProducto"
        sql = sql & ", idDeporte"
        sql = sql & " FROM Agencia_PartidosExcluidos EXC"
        sql = sql & " LEFT OUTER JOIN Competiciones COM     ON COM.idCompe  = EXC.idCompe"
        sql = sql & " LEFT OUTER JOIN Calendario    CAL     ON CAL.idCompe  = EXC.idCompe"
        sql = sql & "                                      AND CAL.idCal    = EXC.idCal"
        sql = sql & " LEFT OUTER JOIN Conceptos     DEP     ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                      AND DEP.idTipo     = 4"
        sql = sql & " WHERE idCliente = " & Trim(Me.cbCli.SelectedItem.indice)
        sql = sql & "   AND COM.idEstado = " & Trim(0)

        If iRow <> -1 Then

            sql = sql & "   AND EXC.idCompe    = " & Trim(Me.dgvSER.Item("idCompe", iRow).Value)
            sql = sql & "   AND (EXC.idLoc    = " & Trim(Me.dgvSER.Item("idEquipo", iRow).Value)
            sql = sql & " OR EXC.idVis    = " & Trim(Me.dgvSER.Item("idEquipo", iRow).Value) & ")"

        End If

        ' Sorting by idTipoProducto last keeps the CRO and FOT rows of the same match next to each
        ' other.
        sql = sql & " ORDER BY idDeporte, nbCompe, codFase DESC, Jornada, nbLoc, idTipoProducto"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(Ds)
            dgv.DataSource = Ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns("abrDeporte").HeaderText = "Deporte"
        dgv.Columns("codFase").HeaderText = "Fase"
        dgv.Columns("Jornada").HeaderText = "Jornada"

        dgv.Columns("abrDeporte").Width = 50
        dgv.Columns("codFase").Width = 30
        dgv.Columns("Jornada").Width = 25
        dgv.Columns("nbCompe").Width = 200
        dgv.Columns("nbLoc").Width = 200
        dgv.Columns("nbVis").Width = 200

        dgv.ClearSelection()

    End Sub

    Private Sub chk_Excluidos_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_Excluidos.CheckedChanged
        Const Solo_Excluido As Boolean = True
        Const No_Excluido As Boolean = False

        Select Case Me.chk_Excluidos.Checked
            Case No_Excluido
                Sacar_Excluidos(Me.dgvEXC, -1)
            ' Filtering to one service needs a picked service row. Without one, the user is warned
            ' and the box stays checked while the list is left unchanged.
            Case Solo_Excluido
                'Si se ha elegido excluir los partidos que sólo están en la lista
                If iRowSer = -1 Then
                    MsgBox("DEBE DE SELECCIONAR UN EQUIPO EN SERVICIOS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                Sacar_Excluidos(Me.dgvEXC, iRowSer)
        End Select

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Only records the picked match; btn_Excluir reads its ids from dgvCAL using this index.
    ''' </summary>
    Private Sub dgvCAL_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCAL.CellClick
        If e.RowIndex < 0 Then Exit Sub
        iRowCal = e.RowIndex
    End Sub
    Private Sub dgvCAL_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCAL.CellContentClick

    End Sub

    ''' <summary>
    ''' The picked exclusion row is what btn_Eliminar deletes.
    ''' </summary>
    Private Sub dgvEXC_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEXC.CellClick
        If e.RowIndex < 0 Then Exit Sub
        iRowExc = e.RowIndex

    End Sub

    Private Sub dgvEXC_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEXC.CellContentClick

    End Sub

    Private Sub dgvEXC_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvEXC.CellPainting
        Merge_DatagridView(dgvEXC, e)
    End Sub

    ''' <summary>
    ''' Shows every calendar row, then hides rows by the home/away boxes. With only chkLoc checked,
    ''' matches where the service team is the visitor are hidden; with only chkVis checked, matches
    ''' where it is home are hidden. With both or neither checked, all rows stay visible.
    ''' </summary>
    Sub Refrescar_Calendario()
        Dim i As Short


        ' The current cell is cleared first because DataGridView refuses to hide the row that
        ' holds the current cell.
        Me.dgvCAL.CurrentCell = Nothing

        For i = 0 To Me.dgvCAL.RowCount - 1
            Me.dgvCAL.Rows.Item(i).Visible = True

            If Me.chkLoc.Checked And Me.chkVis.Checked Then

            Else
                If Me.chkLoc.Checked Then
                    ' The team id comes from the picked service row; the calendar is only filled
                    ' after such a pick, so iRowSer is set whenever this loop has rows.
                    If Trim(Me.dgvCAL.Item("idVis", i).Value) = Trim(Me.dgvSER.Item("idEquipo", iRowSer).Value) Then
                        Me.dgvCAL.Rows.Item(i).Visible = False
                    End If
                End If

                If Me.chkVis.Checked Then
                    If Trim(Me.dgvCAL.Item("idLoc", i).Value) = Trim(Me.dgvSER.Item("idEquipo", iRowSer).Value) Then
                        Me.dgvCAL.Rows.Item(i).Visible = False
                    End If
                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Both boxes share one refresh, so the filter always reflects the current pair of states.
    ''' </summary>
    Private Sub chkVis_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkVis.CheckedChanged
        Refrescar_Calendario()
    End Sub

    Private Sub chkLoc_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkLoc.CheckedChanged
        Refrescar_Calendario()
    End Sub

End Class

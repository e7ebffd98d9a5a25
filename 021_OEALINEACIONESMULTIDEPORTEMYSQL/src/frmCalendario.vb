' Lets the user pick a competition for the current sport, loads that competition's settings into
' shared variables, and lists its calendar matches in a grid filtered by round, phase, group and
' date combos. Choosing a competition refills the filter combos, preselects the round found first
' among status-7 matches (lowest CodFase, then highest Jornada) and loads the grid once. While it
' runs, bBuscarCal stays False so the combo events it raises do not each reload the grid. Clicking
' column 4 of a match copies that row into str_Partido, flags which teams already have player
' statistics and opens the sport's statistics dialog modally.
Imports System.Data.Odbc

Public Class frmCalendario

    Private Sub frmCalendario_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Pins the form to the top and centres it horizontally; for example, a working area 1920
        ' wide and a form 1200 wide give Left = 360.
        Me.Top = 0
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        Cargar_Competiciones_Combo(cbCom, CodigoDeporte)
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        Dim sqltmp As String
        Dim dtsTMP As DataTable
        sqltmp = "SELECT * FROM Competiciones"
        sqltmp = sqltmp & " WHERE idCompe = ?"
        dtsTMP = New DataTable
        Try
            Dim dat As New OdbcDataAdapter(sqltmp, odbcMysql)
            ' ODBC binds parameters by position to the ? placeholders, so the order of
            ' AddWithValue calls must match the order of the placeholders.
            dat.SelectCommand.Parameters.AddWithValue("idCompe", Trim(cbCom.SelectedItem.indice))
            dat.Fill(dtsTMP)
            dat.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' If no row matches, the shared competition variables keep the values of the previously
        ' selected competition.
        If dtsTMP.Rows.Count > 0 Then
            iTipoCompe = CShort(dtsTMP.Rows(0)("idTipoCompe"))
            iTipoEquipos = CShort(dtsTMP.Rows(0)("idTipoEquipo"))
            iJornadasCompe = CShort(dtsTMP.Rows(0)("NJornadas"))
            iDivisionCompe = CShort(dtsTMP.Rows(0)("Division"))
            iTipoGestion = CShort(dtsTMP.Rows(0)("opcAgencia"))
            sFecIniCompe = CStr(dtsTMP.Rows(0)("FechaInicio"))
            sFecFinCompe = CStr(dtsTMP.Rows(0)("FechaFin"))
        End If
        dtsTMP = Nothing

        iCompe_ACTIVA = cbCom.SelectedItem.indice
        ' Zero-pads the code to five digits, so 42 becomes "00042".
        sCompe_ACTIVA = String.Format("{0:00000}", cbCom.SelectedItem.indice)

        cbJornadas.Items.Clear()
        cbFases.Items.Clear()
        cbGrupos.Items.Clear()
        cbFechaNBA.Items.Clear()

        ' Suppresses grid reloads from the combo events raised while the combos are cleared,
        ' refilled and preselected below; it is set back to True on both exit paths after this
        ' point.
        bBuscarCal = False
        Cargar_Combos_Jornadas_Fases_Grupos(cbJornadas, cbFases, cbGrupos, cbFechaNBA)

        sqltmp = "SELECT * FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = ?"
        sqltmp = sqltmp & "   AND idEstado = 7"
        sqltmp = sqltmp & " ORDER BY CodFase , Jornada DESC"
        dtsTMP = New DataTable
        Try
            Dim dat As New OdbcDataAdapter(sqltmp, odbcMysql)
            dat.SelectCommand.Parameters.AddWithValue("idCompe", Trim(cbCom.SelectedItem.indice))
            dat.Fill(dtsTMP)
            dat.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            bBuscarCal = True
            Exit Sub
        End Try
        If dtsTMP.Rows.Count > 0 Then
            ' For type 2 the phase is selected before the round, because selecting a phase fires
            ' cbFases_SelectedIndexChanged, which clears the round and rebuilds the combos.
            Select Case iTipoCompe
                Case Is = 1
                    For i As Short = 0 To cbJornadas.Items.Count - 1
                        If cbJornadas.Items(i).indice = dtsTMP.Rows(0)("Jornada") Then
                            cbJornadas.SelectedIndex = i
                            Exit For
                        End If
                    Next
                Case Is = 2
                    For i As Short = 0 To cbFases.Items.Count - 1
                        If cbFases.Items(i).indice = dtsTMP.Rows(0)("CodFase") Then
                            cbFases.SelectedIndex = i
                            Exit For
                        End If
                    Next
                    For j As Short = 0 To cbJornadas.Items.Count - 1
                        If cbJornadas.Items(j).indice = dtsTMP.Rows(0)("Jornada") Then
                            cbJornadas.SelectedIndex = j
                            Exit For
                        End If
                    Next
            End Select
            ' Runs only when a status-7 match exists; otherwise the grid is not refreshed here.
            Sacar_Partidos_Calendario(dgvPartidos, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
        End If
        dtsTMP = Nothing
        bBuscarCal = True
    End Sub

    Private Sub cbFases_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFases.SelectedIndexChanged
        ' Clearing the combo raises this event with index -1, which is ignored.
        If cbFases.SelectedIndex >= 0 Then
            cbJornadas.SelectedIndex = -1
            cbGrupos.SelectedIndex = -1
            Cargar_Combos_Jornadas_Fases_Grupos(cbJornadas, cbFases, cbGrupos, cbFechaNBA)
            If bBuscarCal Then
                Sacar_Partidos_Calendario(dgvPartidos, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
            End If
        End If
    End Sub

    Private Sub dgvPartidos_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPartidos.CellContentClick
        Dim i As Short
        Dim j As Short
        i = e.RowIndex
        j = e.ColumnIndex
        ' A click on the header row gives RowIndex -1.
        If i < 0 Then Exit Sub
        If j = 4 Then
            Select Case CodigoDeporte
                Case 3, 103
                    ' For sport codes 3 and 103, statistics are blocked only when both columns 52
                    ' and 53 show zero.
                    If Trim(dgvPartidos.Item(52, i).Value) = "0" And CDbl(Trim(dgvPartidos.Item(53, i).Value)) = 0 Then
                        MsgBox(" PARA PODER METER LAS ESTADÍSTICAS DEL PARTIDO, DEBE DE METER ANTES EL RESULTADO DE LOS CUARTOS", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
            End Select
            iTipoEquipo = 1
            str_Partido.iCom = cbCom.SelectedItem.indice
            str_Partido.idCal = CInt(Trim(dgvPartidos.Item(21, i).Value))
            str_Partido.iLoc = CInt(Trim(dgvPartidos.Item(22, i).Value))
            str_Partido.iVis = CInt(Trim(dgvPartidos.Item(23, i).Value))
            str_Partido.sLoc = Trim(dgvPartidos.Item(2, i).Value)
            str_Partido.sVis = Trim(dgvPartidos.Item(3, i).Value)
            str_Partido.iFas = CShort(Trim(dgvPartidos.Item(33, i).Value))
            str_Partido.iJor = CShort(Trim(dgvPartidos.Item(0, i).Value))
            str_Partido.iDto = CShort(Trim(dgvPartidos.Item(35, i).Value))
            str_Partido.bLoc = False
            str_Partido.bVis = False
            ' Must run after iCom, idCal, iLoc and iVis are set and both flags are reset to False,
            ' because the check only ever sets the flags to True.
            Comprobar_Si_Existen_Estadisticas()
            str_Partido.iTipEqu = iTipoEquipos
            iTipoEstadisticas = 2
            ' Sport codes other than 3, 103, 4 and 104 open no dialog.
            Select Case CodigoDeporte
                Case 3, 103
                    frmEST_BC = New frmEstadisticas_BC
                    frmEST_BC.ShowDialog()
                    frmEST_BC = Nothing
                Case 4, 104
                    frmEST_BM = New frmEstadisticas_BM
                    frmEST_BM.ShowDialog()
                    frmEST_BM = Nothing
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Finds which teams of the selected match already have player statistics and records this in
    ''' str_Partido.bLoc and bVis. If the query fails, both flags stay as they were before the call.
    ''' </summary>
    Public Sub Comprobar_Si_Existen_Estadisticas()
        Dim sqlTMP As String
        Dim dtsTMP As DataTable
        Dim i As Integer
        sqlTMP = "SELECT DISTINCT idEquipo FROM Estadisticas_OD_Jugadores_Partidos"
        sqlTMP = sqlTMP & " WHERE idCompe = ?"
        sqlTMP = sqlTMP & "   AND idCal = ?"
        dtsTMP = New DataTable
        Try
            Dim dat As New OdbcDataAdapter(sqlTMP, odbcMysql)
            dat.SelectCommand.Parameters.AddWithValue("idCompe", str_Partido.iCom)
            dat.SelectCommand.Parameters.AddWithValue("idCal", str_Partido.idCal)
            dat.Fill(dtsTMP)
            dat.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTMP & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' For example, rows with idEquipo 12 and 30, iLoc = 12 and iVis = 30 set both flags to
        ' True; an empty result leaves both False.
        For i = 0 To dtsTMP.Rows.Count - 1
            If dtsTMP.Rows(i)("idEquipo") = str_Partido.iLoc Then str_Partido.bLoc = True
            If dtsTMP.Rows(i)("idEquipo") = str_Partido.iVis Then str_Partido.bVis = True
        Next
        dtsTMP = Nothing
    End Sub
    Private Sub cbJornadas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbJornadas.SelectedIndexChanged
        ' Skipped while the competition handler is rebuilding the combos.
        If bBuscarCal Then
            Sacar_Partidos_Calendario(dgvPartidos, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
        End If
    End Sub

    Private Sub cbGrupos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGrupos.SelectedIndexChanged
        ' Like the round combo, this reloads the grid only when bBuscarCal is True.
        If bBuscarCal Then
            Sacar_Partidos_Calendario(dgvPartidos, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
        End If
    End Sub

    Private Sub cbFechaNBA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFechaNBA.SelectedIndexChanged
        ' The date combo follows the same rule, so every filter change reloads the grid outside a
        ' competition change.
        If bBuscarCal Then
            Sacar_Partidos_Calendario(dgvPartidos, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
        End If
    End Sub
End Class

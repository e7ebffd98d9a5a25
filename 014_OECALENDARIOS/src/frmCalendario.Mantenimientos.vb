' Maintenance actions for the calendar of the active competition (iCompe_ACTIVA): bulk changes to
' broadcast and live settings, state changes between 0 and 9, deleting a phase, clearing match
' times and opening helper dialogs. Every action reads its selection from the shared frmCal_CALEND
' form and writes to the Calendario table through the shared odbcMysql connection. Most actions
' ask for confirmation, show a wait cursor and then run their SQL. On a database error they show
' the SQL and the exception, restore the cursor and stop. The two bulk updates then call
' Sacar_Partidos_Calendario with the calendar form's grids and selectors.
Imports System.Data.Odbc

Partial Public Class frmCalendario
    Inherits System.Windows.Forms.Form

#Region "MANTENIMIENTOS CALENDARIO"

    Private Sub TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem.Click
        ' Checks the TV, the live mode and the team code before anything runs. A team code that
        ' does not parse as an integer stops here, so the worker method always gets a numeric id.
        If frmCal_CALEND.cbTV.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una televisión", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        If frmCal_CALEND.cbDirecto.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una  forma de directo", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        Dim idLoc As Integer
        If Not Integer.TryParse(frmCal_CALEND.txtCodLoc.Text, idLoc) Then
            MsgBox("Hay que indicar un equipo local", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        ' indice is read late-bound from the selected combo items, so the items must expose that
        ' member or the call fails at run time.
        Calendario_Actualizar_Equipo_GSDirecto_TV(frmCal_CALEND.cbTV.SelectedItem.indice, frmCal_CALEND.cbDirecto.SelectedItem.indice, idLoc)

    End Sub

    Public Sub Calendario_Actualizar_Equipo_GSDirecto_TV(ByVal idTV As Integer, ByVal iGSDirecto As Int16, ByVal idEquipo As Integer)
        Dim tmptable As DataTable
        Dim i As Integer
        Dim sqltmp As String
        Dim sDirecto As String = ""
        Dim shora, sdia As String

        ' Only codes 1 to 3 get a label. Any other code leaves sDirecto empty, but GsDirecto is
        ' still written with that code.
        Select Case iGSDirecto
            Case 2
                sDirecto = "SI ELVITRA"
            Case 1
                sDirecto = "SI GARBETO"
            Case 3
                sDirecto = "SI GARBETO + Narración"
        End Select

        SiNo = MsgBox("SE VAN A MODIFICAR TODOS LOS PARTIDOS DEL EQUIPO SELECCIONADO COMO LOCAL (SIN COMENZAR) CON LA TV SELECCIONADA y A DIRECTO = " & sDirecto & vbCr & vbCr & "¿ DESEA CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")
        If SiNo = MsgBoxResult.No Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        ' Loads only matches with idEstado = 0 in which the team plays either as local (idLoc) or
        ' as visitor (idVis).
        sqltmp = "SELECT idCal, Jornada, idTv, GsDirecto FROM Calendario"
        sqltmp &= " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqltmp &= "   AND idEstado = 0"
        sqltmp &= " AND (idLoc = " & Trim(idEquipo) & " OR idVis = " & Trim(idEquipo) & ")"

        tmptable = New DataTable
        Try
            Dim MyDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            MyDataAdapter.Fill(tmptable)
            MyDataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' Sends one UPDATE per match. If one fails, the loop stops, and matches updated before it
        ' keep their changes.
        For i = 0 To tmptable.Rows.Count - 1
            sqltmp = "UPDATE Calendario SET "
            ' Jornada is set to its own current value so that the SET list always begins with a
            ' column and the following comma-prefixed assignments stay valid.
            sqltmp &= " Jornada=" & Trim(tmptable.Rows(i).Item("Jornada"))
            sqltmp &= ",GsDirecto=" & Trim(iGSDirecto)
            ' The TV is filled in only where idTV is exactly 0. A NULL idTV, or a match that
            ' already has a TV, keeps its value.
            If Not IsDBNull(tmptable.Rows(i).Item("idTV")) Then
                If tmptable.Rows(i).Item("idTV") = 0 Then            'Si no tiene TV, se la actualizamos
                    sqltmp &= ",idTV=" & Trim(idTV)
                End If
            End If
            sqltmp &= " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqltmp &= "   AND idCal=" & Trim(tmptable.Rows(i).Item("idCal"))

            Try
                Dim cmd = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try
        Next

        tmptable = Nothing

        ' Builds HHmmss and yyyyMMdd stamps with zero padding. For example, 9:05:03 becomes
        ' "090503".
        shora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        sdia = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' File number 10 is opened in append mode, so each run adds a line such as
        ' "20240105-090503-user-machine-DIRECTO=...-competition" and keeps the earlier lines.
        FileOpen(10, Unidad_Servidor & "\Drasara\Log\DrasaraCalendario.log", OpenMode.Append)
        PrintLine(10, sdia & "-" & shora & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina) & "-DIRECTO=" & sDirecto & "-" & Trim(sCompe_ACTIVA))
        FileClose(10)

        ' Runs only after every UPDATE and the log write have finished without error.
        Sacar_Partidos_Calendario(frmCal_CALEND.dgvPartidos, frmCal_CALEND.dgvEquipos, frmCal_CALEND.cbJornadas, frmCal_CALEND.cbFases, frmCal_CALEND.cbGrupos, frmCal_CALEND.cbFechaNBA, 1)

        Me.Cursor = Cursors.Default

        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")

    End Sub

    Private Sub CambiarNombreDeGrupoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarNombreDeGrupoToolStripMenuItem.Click
        Dim frm As New FrmCalendario_Grupos
        frm.ShowDialog()
    End Sub

    Private Sub CambiarJornadaEditandoFlexToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarJornadaEditandoFlexToolStripMenuItem.Click
        ' Brings the calendar form up if it is hidden, so that its match grid can be checked for
        ' rows.
        If Not frmCal_CALEND.Visible Then Reorganizar_Formularios(frmCal_CALEND, frmCal_CALEND.Name)

        If frmCal_CALEND.dgvPartidos.Rows.Count = 0 Then
            MsgBox("NO HAY PARTIDOS DISPONIBLES. ELIJA JORNADA / FASE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Dim frm As New frmCalendario_FECHAS
        ' Sets the shared iTipoCambio before the modal date dialog opens.
        iTipoCambio = 25
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Moves every match of the active competition from state idEstadoold to idEstadoNew in one
    ''' UPDATE. When bJornada is True, the UPDATE is limited to the selected matchday and, if one is
    ''' selected, the phase. The audit text goes into usrModif on every row that changes.
    ''' </summary>
    Public Sub Calendario_Actualizar_Estado(ByVal idEstadoold As Integer, ByVal idEstadoNew As Integer, ByVal bJornada As Boolean)
        Dim sEstado As String = ""
        Dim sqltmp As String
        Dim sdia, shora As String
        Dim sUsrModif As String
        Dim lstParametros As New List(Of Object)

        shora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        sdia = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' Matchday mode needs a selected matchday; the phase filter is optional.
        If bJornada Then
            If frmCal_CALEND.cbJornadas.SelectedIndex < 0 Then
                MsgBox("DEBES DE ELEGIR UNA JORANDA", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        End If

        SiNo = MsgBox("SE VAN A MODIFICAR TODOS LOS PARTIDOS SELECCIONADOS 'SIN COMENZAR' A 'APLAZADOS' o VICEVERSA SEGUN LO SELECCIONADO." & vbCr & vbCr & "¿ DESEA CONTINUAR ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
        If SiNo = MsgBoxResult.No Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        sEstado = Trim(idEstadoNew)

        ' The audit text reuses the date-time stamp format of the log file and records the new
        ' state code.
        sUsrModif = sdia & "-" & shora & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina) & "-CAMBIO DE ESTADO = " & sEstado & "- idCompe = " & Trim(sCompe_ACTIVA) & " "
        lstParametros.Add(sUsrModif)

        ' ODBC placeholders are positional. The parameters are added in the same order as the "?"
        ' marks: usrModif, then codFase if present, then Jornada. For example, (0, 9, True) with a
        ' phase selected gives three parameters.
        sqltmp = "UPDATE Calendario SET idEstado = " & Trim(idEstadoNew) & ", usrModif = ? "
        sqltmp &= " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqltmp &= "   AND idEstado = " & Trim(idEstadoold)

        If bJornada = True Then
            If frmCal_CALEND.cbFases.SelectedIndex >= 0 Then
                sqltmp &= " AND codFase = ?"
                ' The phase filter is added before the matchday filter so the parameter list stays
                ' in line with the placeholder order.
                lstParametros.Add(Trim(frmCal_CALEND.cbFases.SelectedItem.indice))
            End If
            sqltmp &= " AND Jornada = ?"
            lstParametros.Add(Trim(frmCal_CALEND.cbJornadas.SelectedItem.indice))
        End If

        Try
            Dim cmd = New OdbcCommand(sqltmp, odbcMysql)
            For Each oParametro As Object In lstParametros
                cmd.Parameters.AddWithValue("?", oParametro)
            Next
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' Runs after the single UPDATE succeeds, whether or not any rows matched.
        Sacar_Partidos_Calendario(frmCal_CALEND.dgvPartidos, frmCal_CALEND.dgvEquipos, frmCal_CALEND.cbJornadas, frmCal_CALEND.cbFases, frmCal_CALEND.cbGrupos, frmCal_CALEND.cbFechaNBA, 1)

        Me.Cursor = Cursors.Default

        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Per the confirmation text, 0 is "not started" and 9 is "postponed". These four handlers move
    ''' the whole competition or one matchday in each direction.
    ''' </summary>
    Private Sub AplazarTodosLosPartidosSinComenzarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AplazarTodosLosPartidosSinComenzarToolStripMenuItem.Click

        Calendario_Actualizar_Estado(0, 9, False)

    End Sub

    Private Sub AplazarPartidosDEunaJornadaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AplazarPartidosDEunaJornadaToolStripMenuItem.Click

        Calendario_Actualizar_Estado(0, 9, True)

    End Sub

    Private Sub TodosLosDElaCompeticiónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TodosLosDElaCompeticiónToolStripMenuItem.Click

        Calendario_Actualizar_Estado(9, 0, False)

    End Sub

    Private Sub SoloUnaJornadaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SoloUnaJornadaToolStripMenuItem.Click

        Calendario_Actualizar_Estado(9, 0, True)

    End Sub

    ''' <summary>
    ''' Deletes every match of the active competition whose CodFase equals the selected phase, after
    ''' a Yes/No confirmation. No grid refresh follows.
    ''' </summary>
    Private Sub EliminarUnaFaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminarUnaFaseToolStripMenuItem.Click

        If frmCal_CALEND.cbFases.SelectedIndex < 0 Then
            MsgBox("HAY QUE SELECCIONAR UNA FASE.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If MsgBox("¿QUIERES ELIMINAR LOS PARTIDO DE LA FASE: " & Trim(frmCal_CALEND.cbFases.SelectedItem.nombre) & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Me.Cursor = Cursors.WaitCursor
            Dim sqltmp As String
            sqltmp = "DELETE  FROM Calendario"
            sqltmp &= " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqltmp &= " AND CodFase = ?"

            Try
                Dim cmd = New OdbcCommand(sqltmp, odbcMysql)
                cmd.Parameters.AddWithValue("?", Trim(frmCal_CALEND.cbFases.SelectedItem.indice))
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

            Me.Cursor = Cursors.Default

            MsgBox("FASE DE CALENDARIO BORRADA")

        End If
    End Sub

    Private Sub BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem.Click

        Dim sRes As String
        Dim idEquipo As Integer

        Dim sDatos As String
        Dim bEndLoop As Boolean = False

        ' Loops until the user gives a numeric id and answers the confirmation, or declines to
        ' retry. Cancel returns an empty string, which is not numeric, so it leads to the retry
        ' question.
        While bEndLoop = False
            sRes = InputBox("Teclea el id del Equipo del cual quieres borrar la hora de sus partidos", "id (Garbeto) del Equipo. Si quieres cancelar pon una letra.")
            If IsNumeric(sRes) = True Then
                ' CInt rounds non-integer numeric input, so "12.6" becomes 13.
                idEquipo = CInt(sRes)
                sDatos = GetNbEquipoDeporte(idEquipo)
                ' Choosing No here ends the loop without changes, just as Yes ends it after the
                ' update.
                If MsgBox("Vas a borrar la hora de todos los partidos del equipo " & sDatos & ". ¿Quieres continuar?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    CambiarHoraTodosPartidosSinComenzar(idEquipo)
                    Me.Cursor = Cursors.Default
                    MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")
                    bEndLoop = True
                Else
                    bEndLoop = True
                End If
            Else
                If MsgBox("EL id del equipo ha de ser númerico. ¿Quieres continuar? ", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.No Then bEndLoop = True
            End If
        End While

    End Sub

    Private Sub CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem.Click
        ' ShowDialog does not dispose the form when it closes, so Dispose is called to release it.
        Dim frm As New FrmCalATPWTA
        frm.ShowDialog()
        frm.Close()
        frm.Dispose()
    End Sub
#End Region

End Class

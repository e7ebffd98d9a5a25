' Saves a match result, or the state of a single event, from the form to the MySQL calendar tables
' over the shared ODBC connection, then copies the saved values into the matching grid rows.
' Grabar_Datos_Partido and Grabar_Datos_Prueba each read the calendar row first, build a
' positional-parameter UPDATE, run it, and only on success refresh the grids. The Rellenar_Grid
' procedures read from varibles_Publices.estr_resultado, so each save must fill that structure
' before calling them. Both save procedures end by counting the save per competition in Array_Xml
' unless the competition type is 8. Limpiar_Campos_Resultados resets the entry controls to zeros
' and no selection.
Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    Public Sub Grabar_Datos_Partido()

        Dim iResLoc As Short = 0
        Dim iResVis As Short = 0
        Dim i_idQuin As Short = 0
        Dim bQuin As Boolean
        Dim sqlTmp As String
        Dim lstPar As New List(Of String)

        Dim i_idDep As Short
        Dim j As Short
        Dim estadoAnterior As Short
        Dim sCLF_Por_Tantos As String = ""
        Dim iJor As Short = 0
        Dim iNroFase As Short = 0
        Dim iLoc As Integer
        Dim iVis As Integer
        Dim iResLocF As Short = 0
        Dim iResVisF As Short = 0
        Dim iPenLoc As Short = 0
        Dim iPenVis As Short = 0

        Dim sNick As String

        ' Audit stamp written to the result row: today's date string, hour and minute padded to
        ' two digits each, then user, machine and online unit; at 9:05 the time part is "0905".
        sNick = sFechaHoy +
                "-" +
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) +
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) +
                "-" +
                Trim(Nid_Usuario) +
                "-" +
                Trim(Maquina) +
                "-TRANS(" +
                Unidad_OnLine +
                ")"

        ' Type 11 reads CalendarioDavis when the selected grid row's idCalDavis is 0 and
        ' Calendario otherwise; every other type reads Calendario. CShort throws if the text is
        ' not numeric.
        i_idQuin = CShort(txt_idTipoCompe.Text)
        Select Case i_idQuin
            Case 11
                If dgvPar.Item("idCalDavis", varibles_Publices.iRowPartido).Value = 0 Then
                    sqlTmp = "SELECT * FROM CalendarioDavis"
                Else
                    sqlTmp = "SELECT * FROM Calendario"
                End If
            Case Else
                sqlTmp = "SELECT * FROM Calendario"
        End Select

        ' ODBC binds "?" by position, so the two AddWithValue calls must stay in idCompe, idCal
        ' order; their names are only labels.
        sqlTmp = sqlTmp + " WHERE idCompe = ?"
        sqlTmp = sqlTmp + "   AND idCal   = ?"

        Dim Tabla_Cal As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(txt_idCompe.Text))
            da.SelectCommand.Parameters.AddWithValue("@idCal", Trim(txt_idCal.Text))
            da.Fill(Tabla_Cal)
            da.Dispose()
        Catch ex As Exception
            ' A failed read leaves the method before anything is written.
            MsgBox(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        ' Only the first returned row is used.
        If Tabla_Cal.Rows.Count > 0 Then
            Select Case CShort(txt_idTipoCompe.Text)
                Case 11
                    ' Same table choice as the read, so the UPDATE hits the row just read.
                    If dgvPar.Item("idCalDavis", varibles_Publices.iRowPartido).Value = 0 Then
                        sqlTmp = "UPDATE CalendarioDavis SET "
                    Else
                        sqlTmp = "UPDATE Calendario SET "
                    End If
                Case Else
                    sqlTmp = "UPDATE Calendario SET "
            End Select

            ' opcQuiniela decides whether the quiniela is refreshed after the save; the previous
            ' state decides which audit column gets the stamp below.
            bQuin = Convert.ToBoolean(Tabla_Cal.Rows(0).Item("opcQuiniela"))
            estadoAnterior = CShort(Tabla_Cal.Rows(0).Item("idEstado"))

            ' Every later fragment starts with a comma. Values for "?" go into lstPar in the same
            ' order the placeholders are appended, with the two WHERE keys added last.
            sqlTmp = sqlTmp + "idEstado=" + Trim(cbEstado.SelectedItem.indice)

            ' Score, partial, abandon and classification columns are written only while the
            ' results group is shown; otherwise the update sets just idEstado.
            If GroupBox_RES.Visible Then

                ' Phase type is kept in shared state and chooses below how Clf is computed.
                varibles_Publices.iTipoFase = Sacar_Tipo_Fase_Eliminatoria(CInt(txt_idCompe.Text), CInt(Tabla_Cal.Rows(0).Item("codFase")))

                sqlTmp = sqlTmp + ",ResLoc=?"
                lstPar.Add(Trim(txt_ResLoc.Text))
                sqlTmp = sqlTmp + ",ResVis=?"
                lstPar.Add(Trim(txt_ResVis.Text))
                ' Penalty columns are sent only when the penalty boxes are visible.
                If txt_PenLoc.Visible Then
                    sqlTmp = sqlTmp + ",PenLoc=?"
                    lstPar.Add(Trim(txt_PenLoc.Text))
                    sqlTmp = sqlTmp + ",PenVis=?"
                    lstPar.Add(Trim(txt_PenVis.Text))
                End If

                i_idDep = CShort(txt_idDeporte.Text)

                Select Case i_idDep

                    ' These sports keep a single pair from box 1 in BonusL/BonusV; 50 and 150 keep
                    ' it in RotL/RotV; the rest send each visible partial pair, so with boxes 1 to
                    ' 3 visible six placeholders and six values are added.
                    Case 6, 74, 82, 106, 174, 182           '--> f_BONUS y f_BONUS1
                        sqlTmp = sqlTmp + ",BonusL=?"
                        lstPar.Add(Trim(varibles_Publices.txt_res_L(1).Text))
                        sqlTmp = sqlTmp + ",BonusV=?"
                        lstPar.Add(Trim(varibles_Publices.txt_res_V(1).Text))
                    Case 50, 150         '--> ROTFEITO
                        sqlTmp = sqlTmp + ",RotL=?"
                        lstPar.Add(Trim(varibles_Publices.txt_res_L(1).Text))
                        sqlTmp = sqlTmp + ",RotV=?"
                        lstPar.Add(Trim(varibles_Publices.txt_res_V(1).Text))
                    Case Else
                        For j = 1 To 9
                            If varibles_Publices.txt_res_L(j).Visible Then
                                sqlTmp = sqlTmp + ",ResL" + Trim(CStr(j)) + "=?"
                                lstPar.Add(Trim(varibles_Publices.txt_res_L(j).Text))
                                sqlTmp = sqlTmp + ",ResV" + Trim(CStr(j)) + "=?"
                                lstPar.Add(Trim(varibles_Publices.txt_res_V(j).Text))
                            End If
                        Next j
                End Select

                ' The selected abandon item's indice is stored; when it is above 0 and a winner
                ' option is checked, Clf is set to 'L' or 'V'. With no selection Abandono is 0.
                If cbAbandono.SelectedIndex >= 0 Then
                    sqlTmp = sqlTmp + ",Abandono=" + Trim(cbAbandono.SelectedItem.indice)
                    If cbAbandono.SelectedItem.indice > 0 Then
                        If opcGanador_LOC.Checked Then sqlTmp = sqlTmp + ",Clf='L'"
                        If opcGanador_VIS.Checked Then sqlTmp = sqlTmp + ",Clf='V'"
                    End If
                Else
                    sqlTmp = sqlTmp + ",Abandono=0"
                End If

                ' State 0 means the result is being entered for the first time, so the stamp goes
                ' to usrAltaResul; any other previous state goes to usrModifResul.
                If estadoAnterior = 0 Then
                    sqlTmp = sqlTmp + ",usrAltaResul=?"
                    lstPar.Add(sNick)
                Else
                    sqlTmp = sqlTmp + ",usrModifResul=?"
                    lstPar.Add(sNick)
                End If

                iNroFase = CShort(Tabla_Cal.Rows(0).Item("codFase"))
                iJor = CShort(Tabla_Cal.Rows(0).Item("Jornada"))
                iLoc = CInt(Tabla_Cal.Rows(0).Item("idLoc"))
                iVis = CInt(Tabla_Cal.Rows(0).Item("idVis"))

                ' Final score and penalties are parsed even when the penalty boxes are hidden, so
                ' those boxes must still hold a number.
                iResLocF = CShort(Trim(txt_ResLoc.Text))
                iResVisF = CShort(Trim(txt_ResVis.Text))

                iPenLoc = CShort(Trim(txt_PenLoc.Text))
                iPenVis = CShort(Trim(txt_PenVis.Text))

                iResLoc = 0
                iResVis = 0

                ' Sums the first five partial boxes through implicit string-to-number conversion;
                ' partials 6, 4, 7 and then zeros give 17. These totals feed the first-leg check
                ' below.
                For j = 1 To 5
                    iResLoc = iResLoc + Trim(varibles_Publices.txt_res_L(j).Text)
                    iResVis = iResVis + Trim(varibles_Publices.txt_res_V(j).Text)
                Next j

                ' Clf is computed here only for state 7 with the first abandon item selected; a
                ' phase type other than 1, 2 or 6 leaves Clf unchanged.
                If cbEstado.SelectedItem.indice = 7 Then
                    If cbAbandono.SelectedIndex = 0 Then
                        Select Case varibles_Publices.iTipoFase
                            Case 1      '--> FASE con eliminatorias 
                                ' Knockout: penalties are added to the score before comparing, so
                                ' 2+1 against 2+3 compares 3 with 5.
                                sqlTmp = sqlTmp + ",Clf='" + Trim(Poner_Clasificado_Eliminatoria(iResLocF + iPenLoc, iResVisF + iPenVis)) + "'"
                            Case 2      'PlayOff por Tantos
                                Select Case iJor
                                    Case 1      'Ida
                                        ' A first leg cannot decide the tie, so Clf is set to '?'.
                                        sqlTmp = sqlTmp + ",Clf='?'"
                                    Case 2      'Vuelta
                                        ' Second leg: penalties decide first; if they give "?",
                                        ' the tie is settled against the first-leg result, using
                                        ' the final score and the partial totals.
                                        sCLF_Por_Tantos = Trim(Poner_Clasificado_Eliminatoria(iPenLoc, iPenVis))
                                        If sCLF_Por_Tantos = "?" Then
                                            sqlTmp = sqlTmp + ",Clf='" + Trim(Comprobar_Resultado_Jornada_Ida(iNroFase, iLoc, iVis, iResLocF, iResVisF, iResLoc, iResVis)) + "'"
                                        Else
                                            sqlTmp = sqlTmp + ",Clf='" + sCLF_Por_Tantos + "'"
                                        End If
                                End Select
                            Case 6
                                ' Play-off series: the winner comes from
                                ' Comprobar_Victorias_PlayOff with score plus penalties for this
                                ' round.
                                sqlTmp = sqlTmp + ",Clf='" + Trim(Comprobar_Victorias_PlayOff(iNroFase, iJor, iLoc, iVis, iResLocF + iPenLoc, iResVisF + iPenVis)) + "'"
                        End Select
                    End If
                End If

                ' Scores in estr_resultado change only in this branch; when the group is hidden,
                ' the grid gets whatever scores the structure already held.
                varibles_Publices.estr_resultado.iResLoc = Trim(txt_ResLoc.Text)
                varibles_Publices.estr_resultado.iResVis = Trim(txt_ResVis.Text)

            End If

            ' Aqui se pone la descripcion del estado elegido
            varibles_Publices.estr_resultado.idEstado = Trim(cbEstado.SelectedItem.indice)
            ' The state is stored even when the results group is hidden, so the grid always shows
            ' the new state.
            varibles_Publices.estr_resultado.nbEstado = Trim(cbEstado.SelectedItem.nombre)
            varibles_Publices.estr_resultado.bRES = True

            ' The key values come last in lstPar so they bind to the final two placeholders.
            sqlTmp = sqlTmp + " WHERE idCompe = ?"
            lstPar.Add(Trim(txt_idCompe.Text))
            sqlTmp = sqlTmp + "   AND idCal   = ?"
            lstPar.Add(Trim(txt_idCal.Text))
            Try
                Dim cmd As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                For Each sPar As String In lstPar
                    ' Names @p0, @p1… are labels only; values are bound in list order and each is
                    ' sent as a string.
                    cmd.Parameters.AddWithValue("@p" & cmd.Parameters.Count, sPar)
                Next
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' A failed update skips the grid refresh, the quiniela refresh and the Array_Xml
                ' count.
                MsgBox("sql = " + Trim(sqlTmp) + ", Err: " + ex.ToString)
                Exit Sub
            End Try

            ' The grid of the calling form is refreshed as well when it was opened from one of the
            ' two classification screens.
            Rellenar_Grid_Con_Resultado(dgvPar)

            Select Case varibles_Publices.iProcedencia
                Case FORMULARIO.CLASIFICACIONES_TARIFAS,
                     FORMULARIO.CLASIFICACIONES_JORNADAS_FASES
                    Rellenar_Grid_Con_Resultado(varibles_Publices.frmTAR.dgvPar)
            End Select
        Else
            ' Even without the row, the method goes on; bQuin is still False, so no quiniela
            ' refresh, but the Davis check and the Array_Xml count still run.
            MsgBox("ERROR. No encuentra el partido con idCal=" + Trim(txt_idCal.Text) + " idCompe=" + Trim(txt_idCompe.Text), MsgBoxStyle.Exclamation, "")
        End If

        Tabla_Cal = Nothing

        If bQuin Then Call Actualizar_Quiniela_MySQL()

        ' For states 7 and 100 in the listed sports, only type 11 with a non-zero idCalDavis saves
        ' the team Davis data; type 2 does nothing.
        Select Case cbEstado.SelectedItem.indice
            Case 7, 100
                Select Case CShort(txt_idDeporte.Text)
                    Case 12, 19, 72, 112, 119, 172, 212, 219, 272
                        Select Case CShort(txt_idTipoCompe.Text)
                            Case 2
                            Case 11
                                If Trim(dgvPar.Item("idCalDavis", varibles_Publices.iRowPartido).Value) = 0 Then
                                    'no hay que hacer nada
                                Else
                                    Call Grabar_Datos_Partido_Equipos_Davis()
                                End If
                        End Select
                End Select
        End Select

        ' Array_Xml is scanned from index 1: a slot for this competition has its count raised, or
        ' else the first empty slot (iCom 0) is claimed with count 1. With slots [5, 0, …] and
        ' competition 9, slot 2 becomes 9 with count 1. If no slot matches or is free, nothing is
        ' counted.
        Select Case CShort(txt_idTipoCompe.Text)
            Case 8

            Case Else
                For k As Integer = 1 To UBound(Array_Xml)
                    If Array_Xml(k).iCom = CInt(txt_idCompe.Text) Then
                        Array_Xml(k).iNro = Array_Xml(k).iNro + 1
                        Exit For
                    Else
                        If Array_Xml(k).iCom = 0 Then
                            Array_Xml(k).iCom = CInt(txt_idCompe.Text)
                            Array_Xml(k).iDep = CInt(txt_idDeporte.Text)
                            Array_Xml(k).iNro = 1
                            Exit For
                        End If
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Sets the state of one event row, found by competition, calendar entry and event. When no
    ''' event of that calendar entry is left in state 0 after the update, the whole entry is moved
    ''' to state 7.
    ''' </summary>
    Public Sub Grabar_Datos_Prueba()

        Dim sNick As String
        Dim sqlTmp As String

        sNick = sFechaHoy +
                "-" +
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) +
                String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) +
                "-" +
                Trim(Nid_Usuario) +
                "-" +
                Trim(Maquina)

        ' The row's existence is checked before updating; a missing row shows a message and stops.
        sqlTmp = "SELECT * FROM CalendarioPruebas"
        sqlTmp = sqlTmp + " WHERE idCompe = ?"
        sqlTmp = sqlTmp + "   AND idCal   = ?"
        sqlTmp = sqlTmp + "   AND idPrueba= ?"

        Dim Tabla_Cal As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(txt_idCompe.Text))
            da.SelectCommand.Parameters.AddWithValue("@idCal", Trim(txt_idCal.Text))
            da.SelectCommand.Parameters.AddWithValue("@idPrueba", Trim(txt_idPrueba.Text))
            da.Fill(Tabla_Cal)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        If Tabla_Cal.Rows.Count = 0 Then
            MsgBox("ERROR. No encuentra la prueba con idCal=" + Trim(txt_idCal.Text) +
                   " idCompe=" + Trim(txt_idCompe.Text) +
                   " idPrueba=" + Trim(txt_idPrueba.Text), MsgBoxStyle.Exclamation, "")
            Tabla_Cal = Nothing
            Exit Sub
        End If

        ' The state is stored before the update so the grid refresh below shows it.
        varibles_Publices.estr_resultado.idEstado = Trim(cbEstado.SelectedItem.indice)
        varibles_Publices.estr_resultado.nbEstado = Trim(cbEstado.SelectedItem.nombre)
        varibles_Publices.estr_resultado.bRES = True

        Tabla_Cal = Nothing

        sqlTmp = "UPDATE CalendarioPruebas SET "
        sqlTmp = sqlTmp + "idEstado=" + Trim(cbEstado.SelectedItem.indice)

        sqlTmp = sqlTmp + " WHERE idCompe = ?"
        sqlTmp = sqlTmp + "   AND idCal   = ?"
        sqlTmp = sqlTmp + "   AND idPrueba= ?"
        Try
            Dim cmd As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            cmd.Parameters.AddWithValue("@idCompe", Trim(txt_idCompe.Text))
            cmd.Parameters.AddWithValue("@idCal", Trim(txt_idCal.Text))
            cmd.Parameters.AddWithValue("@idPrueba", Trim(txt_idPrueba.Text))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " + Trim(sqlTmp) + ", Err: " + ex.ToString)
            Exit Sub
        End Try

        ' Matches on all three keys. The classification grid instead gets
        ' Rellenar_Grid_Con_Resultado, which also writes the scores left in estr_resultado from an
        ' earlier match save.
        Rellenar_Grid_Con_Estado(dgvPru)

        Select Case varibles_Publices.iProcedencia
            Case FORMULARIO.CLASIFICACIONES_TARIFAS,
                 FORMULARIO.CLASIFICACIONES_JORNADAS_FASES
                Rellenar_Grid_Con_Resultado(varibles_Publices.frmTAR.dgvPar)
        End Select

        ' Finds events of the same calendar entry still in state 0.
        sqlTmp = "SELECT * FROM CalendarioPruebas"
        sqlTmp = sqlTmp + " WHERE idCompe = ?"
        sqlTmp = sqlTmp + "   AND idCal   = ?"
        sqlTmp = sqlTmp + "   AND idEstado= 0"

        Dim Tabla_Qui As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(txt_idCompe.Text))
            da.SelectCommand.Parameters.AddWithValue("@idCal", Trim(txt_idCal.Text))
            da.Fill(Tabla_Qui)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        If Tabla_Qui.Rows.Count = 0 Then
            Call Cambiar_Estado_Calendario_Jornada_MySQL(CInt(txt_idCompe.Text), 0, CInt(txt_idCal.Text), 7)     '7 -> Actas
        End If

        Tabla_Qui = Nothing

        ' Same per-competition count in Array_Xml as for matches.
        Select Case CShort(txt_idTipoCompe.Text)
            Case 8
            Case Else
                For k As Integer = 1 To UBound(Array_Xml)
                    If Array_Xml(k).iCom = CInt(txt_idCompe.Text) Then
                        Array_Xml(k).iNro = Array_Xml(k).iNro + 1
                        Exit For
                    Else
                        If Array_Xml(k).iCom = 0 Then
                            Array_Xml(k).iCom = CInt(txt_idCompe.Text)
                            Array_Xml(k).iDep = CInt(txt_idDeporte.Text)
                            Array_Xml(k).iNro = 1
                            Exit For
                        End If
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Compares trimmed text of idCompe and idCal with the form fields, writes the saved scores and
    ''' state into the first matching row only, and leaves the grid unchanged when no row matches.
    ''' </summary>
    Public Sub Rellenar_Grid_Con_Resultado(ByVal dgv As DataGridView)
        Dim j As Short

        For j = 0 To dgv.RowCount - 1
            If Trim(CStr(dgv.Item("idCompe", j).Value)) = Trim(txt_idCompe.Text) And
               Trim(CStr(dgv.Item("idCal", j).Value)) = Trim(txt_idCal.Text) Then
                dgv.Item("ResLoc", j).Value = varibles_Publices.estr_resultado.iResLoc
                dgv.Item("ResVis", j).Value = varibles_Publices.estr_resultado.iResVis
                dgv.Item("idEstado", j).Value = varibles_Publices.estr_resultado.idEstado  ' idEstado
                dgv.Item("Estado", j).Value = varibles_Publices.estr_resultado.nbEstado    ' estado
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Like Rellenar_Grid_Con_Resultado, but the row must also match idPrueba, and only the state
    ''' columns are written.
    ''' </summary>
    Public Sub Rellenar_Grid_Con_Estado(ByVal dgv As DataGridView)
        Dim j As Short

        For j = 0 To dgv.RowCount - 1
            If Trim(CStr(dgv.Item("idCompe", j).Value)) = Trim(txt_idCompe.Text) And
               Trim(CStr(dgv.Item("idCal", j).Value)) = Trim(txt_idCal.Text) And
               Trim(CStr(dgv.Item("idPrueba", j).Value)) = Trim(txt_idPrueba.Text) Then
                dgv.Item("idEstado", j).Value = varibles_Publices.estr_resultado.idEstado  ' idEstado
                dgv.Item("Estado", j).Value = varibles_Publices.estr_resultado.nbEstado    ' estado
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sports listed first reset only the first partial pair; 9, 10, 11, 109, 111 and 211 leave
    ''' the partial boxes as they are; all others reset all nine pairs.
    ''' </summary>
    Public Sub Limpiar_Campos_Resultados()

        Dim i As Short

        txt_nbLoc.Text = "Local"
        txt_nbVis.Text = "Visitante"
        txt_ResLoc.Text = "0"
        txt_ResVis.Text = "0"
        txt_PenLoc.Text = "0"
        txt_PenVis.Text = "0"

        Select Case CShort(txt_idDeporte.Text)
            Case 6, 50, 74, 82, 106, 150, 174, 182
                varibles_Publices.txt_res_L(1).Text = "0"
                varibles_Publices.txt_res_V(1).Text = "0"
            Case 9, 10, 11
            Case 109
            Case 111
            Case 211
            Case Else
                For i = 1 To 9
                    varibles_Publices.txt_res_L(i).Text = "0"
                    varibles_Publices.txt_res_V(i).Text = "0"
                Next
        End Select

        ' No state is selected and Aceptar is disabled. cbAbandono returns to its first item,
        ' which is the only one for which Grabar_Datos_Partido computes Clf from the score.
        cbEstado.Text = ""
        cbEstado.SelectedIndex = -1
        opcEstado_FIN.Checked = False
        opcEstado_SUS.Checked = False
        opcEstado_APL.Checked = False
        opcGanador_LOC.Checked = False
        opcGanador_VIS.Checked = False
        cbAbandono.SelectedIndex = 0
        btnAceptar.Enabled = False

        dgvPar.ClearSelection()
        dgvPru.ClearSelection()

    End Sub

End Class

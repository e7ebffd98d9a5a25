''' <summary>
''' Reconciles each match loaded into estr_F26 with its calendar row, which
''' Buscar_Partido_en_Calendario copies into the parallel array datos_Partido at the same index, and
''' writes the differences to the Carrusel and Calendario tables. Actualizar_Partidos_Carrusel walks
''' the loaded matches and compares states and scores. It inserts a state action through
''' F26_Actualizar_Carrusel_Estado, then rewrites the calendar with F26_Actualizar_Calendario_MySQL
''' and mirrors the match into the frmCRR grid. A fresh state is kept in datos_Partido as its code
''' plus 1000, and that marker is how the calendar writer and the grid refresh tell that a change
''' happened. Knockout qualification is worked out from the stored first leg and from the shared
''' iTipoFase, which must be set before Comprobar_Clasificacado_Eliminatoria_MySQL runs. All queries
''' go through the shared sql variable and the bdMySQL connection, and failures are reported by
''' mail.
''' </summary>
Module Modulos_Carrusel_F26_BD

    Public Sub Actualizar_Partidos_Carrusel()

        Dim idResGS As Short
        Dim sTexto As String
        Dim sMensaje As String
        Dim idEstado As Short

        For i As Short = 1 To UBound(estr_F26)

            ' estr_F26 is filled from index 1, and a game_id of 0 marks the end of the loaded
            ' matches. Every loaded match is processed.
            If estr_F26(i).game_id = 0 Then Exit For

            ' sTexto becomes the local time as HH:mm:ss, for example 21:05:09. It opens the log
            ' line and is later written into the frmCRR grid by Comprobar_Partido_Datagrid.
            sTexto = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
            sTexto = sTexto & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
            sTexto = sTexto & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            ' The log line puts feed values (OP) beside calendar values (GS) for teams, score,
            ' state, competition and calendar id. datos_Partido is read at the same index i as
            ' estr_F26, so both arrays must describe the same match at each index.
            sMensaje = sTexto & " ... " & estr_F26(i).game_teams(1).team_name & " - " & estr_F26(i).game_teams(2).team_name
            sMensaje = sMensaje & " Resultado[OP=" & Trim(estr_F26(i).game_teams(1).team_score) & "-" & Trim(estr_F26(i).game_teams(2).team_score) & "]"
            sMensaje = sMensaje & "[GS=" & Trim(datos_Partido(i).ResLoc) & " - " & Trim(datos_Partido(i).ResVis) & "]"
            sMensaje = sMensaje & " Estado[OP=" & Trim(estr_F26(i).game_status) & " idGS=" & Trim(estr_F26(i).game_statusGS) & "]"
            sMensaje = sMensaje & "[GS=" & Trim(datos_Partido(i).idEstado) & "]"
            sMensaje = sMensaje & " idCompe[OP=" & Trim(datos_Partido(i).idCompeElvitra) & "]"
            sMensaje = sMensaje & "[GS=" & Trim(datos_Partido(i).idCompe) & "]"
            sMensaje = sMensaje & " idCal[OP=" & Trim(datos_Partido(i).idCalElvitra) & "]"
            sMensaje = sMensaje & "[GS=" & Trim(datos_Partido(i).idCal) & "]"
            sMensaje = sMensaje & "  fichero: " & estr_F26(i).file_name

            ' The branch is chosen by the numeric feed state game_statusGS. Codes 9 and 100 are
            ' only logged and never reach the calendar. Code 0 writes nothing and only raises
            ' alert 109 when the feed text says LIVE while the period code is still 0.
            Select Case estr_F26(i).game_statusGS
                Case 0  ' PREMATCH
                    If estr_F26(i).game_status = "LIVE" And estr_F26(i).game_periodGS = 0 Then
                        Call F26_Rellenar_Correo("", 109, i, 0, 0)
                    End If
                Case 9, 100
                    Call Grabar_Log_Pruebas(i, sMensaje)
                Case Else

                    ' idCal stays 0 when Buscar_Partido_en_Calendario found no calendar row, so
                    ' such a match is logged with its Elvitra game id and skipped.
                    If datos_Partido(i).idCal = 0 Then
                        Call Grabar_Log_Pruebas(i, vbTab & "PARTIDO SIN CASAR (idCalElvitra = " & Trim(estr_F26(i).game_id) & "). No actualizo")
                    Else
                        Call Grabar_Log_Pruebas(i, sMensaje)
                        Select Case datos_Partido(i).idEstado
                            ' State 7 in the calendar is final. Later feed changes are not
                            ' applied, and a differing score only raises alert 108. With
                            ' frmCarrusel.chkNoActualizar unticked a finished match is updated as any other.
                            Case If(bNoActualizarFinalizados, 7, -1)
                                Call Grabar_Log_Pruebas(i, vbTab & "FINALIZADO GS. No actualizo")
                                If datos_Partido(i).ResLoc <> estr_F26(i).game_teams(1).team_score Or datos_Partido(i).ResVis <> estr_F26(i).game_teams(2).team_score Then
                                    Call Grabar_Log_Pruebas(i, vbTab & "EL RESULTADO ES DISTINTO PERO EL PARTIDO ESTÁ FINALIZADO. No actualizo ")
                                    Call F26_Rellenar_Correo("", 108, i, 0, 0)
                                End If
                            Case Else
                                ' idEstado doubles as a flag: 0 means no state row was inserted on
                                ' this pass, and it is tested again before the calendar write
                                ' below.
                                idEstado = 0
                                Select Case datos_Partido(i).idEstado
                                    Case estr_F26(i).game_statusGS                                                              ' Si están en el mismo estado no hago nada
                                        Call Grabar_Log_Pruebas(i, vbTab & "MISMO ESTADO. No actualizo")
                                    ' When the calendar is ahead of the feed, a state row is
                                    ' written only if the calendar holds 8. For example, calendar
                                    ' 8 and feed 3 inserts the feed's period, while calendar 5 and
                                    ' feed 3 is only logged.
                                    Case Is > estr_F26(i).game_statusGS                                                          ' Están en diferente estado cambiando que el de GS no sea el FInalizado
                                        Select Case datos_Partido(i).idEstado
                                            Case 8                  ' FINALIZADO
                                                ' Returns the idAccion written to Carrusel, a state
                                                ' code plus 1000 (for example 1003). It returns -1
                                                ' when the period is not recorded or the insert
                                                ' fails. Any other code is stored in datos_Partido so that
                                                ' later steps can tell a change by the value being >
                                                ' 1000.
                                                idEstado = F26_Actualizar_Carrusel_Estado(i, 0)
                                                ' A -1 result leaves datos_Partido.idEstado
                                                ' unchanged, but the log line still prints -1 as the
                                                ' new state.
                                                If idEstado <> -1 Then datos_Partido(i).idEstado = idEstado
                                                Call Grabar_Log_Pruebas(i, vbTab & ">>> CAMBIO A ESTADO " & Trim(idEstado))
                                            Case Else
                                                Call Grabar_Log_Pruebas(i, vbTab & "ESTADO ELVITRA MENOR QUE ESTADO GS. No actualizo")
                                        End Select
                                    ' The feed is ahead, for example calendar 2 and feed 3, so the
                                    ' feed's period is written as a new Carrusel row and its
                                    ' 1000-based code replaces the calendar state in memory.
                                    Case Is < estr_F26(i).game_statusGS
                                        idEstado = F26_Actualizar_Carrusel_Estado(i, 0)
                                        If idEstado <> -1 Then datos_Partido(i).idEstado = idEstado
                                        Call Grabar_Log_Pruebas(i, vbTab & ">>> CAMBIO A ESTADO " & Trim(idEstado))
                                End Select

                                ' Goals are processed for every matched match that reaches this
                                ' branch, whether or not a state row was written.
                                Call Actualizar_Partidos_Carrusel_Goles(i)

                                ' Red cards are processed only when bActualizarRojas is set.
                                If bActualizarRojas Then
                                    Call Actualizar_Partidos_Carrusel_Tarjetas_Rojas(i)
                                End If

                                ' idResGS ends at 0 only when team_scoreGS and team_pen_scoreGS
                                ' equal team_score and team_pen_score for both teams. For example,
                                ' GS 1-0 against feed 2-0 gives 1 at once, and the penalty test is
                                ' skipped.
                                If estr_F26(i).game_teams(1).team_scoreGS = estr_F26(i).game_teams(1).team_score And estr_F26(i).game_teams(2).team_scoreGS = estr_F26(i).game_teams(2).team_score Then
                                    idResGS = 0
                                Else
                                    idResGS = 1
                                End If

                                If idResGS = 0 Then
                                    If estr_F26(i).game_teams(1).team_pen_scoreGS = estr_F26(i).game_teams(1).team_pen_score And estr_F26(i).game_teams(2).team_pen_scoreGS = estr_F26(i).game_teams(2).team_pen_score Then
                                        idResGS = 0
                                    Else
                                        idResGS = 1
                                    End If
                                End If

                                ' The calendar is rewritten when the score differs or idEstado is
                                ' not 0. A failed insert leaves idEstado at -1, which also counts,
                                ' so the calendar is still written and the log reports state -1.
                                If idResGS = 0 And idEstado = 0 Then
                                    Call Grabar_Log_Pruebas(i, vbTab & "NO ACTUALIZO CALENDARIO ")
                                Else
                                    ' F26_Actualizar_Calendario_MySQL applies the new score when
                                    ' idResGS is 1 and the stored state when
                                    ' datos_Partido.idEstado is above 1000. The grid refresh that
                                    ' follows shows the same values.
                                    Call F26_Actualizar_Calendario_MySQL(i, idResGS)
                                    Call Comprobar_Partido_Datagrid(i, sTexto)
                                    If idEstado <> 0 Then
                                        Call Grabar_Log_Pruebas(i, vbTab & ">>> ACTUALIZO CALENDARIO. Estado = " & Trim(idEstado))
                                    End If
                                    If idResGS <> 0 Then
                                        Call Grabar_Log_Pruebas(i, vbTab & ">>> ACTUALIZO CALENDARIO. Resultado = " & Trim(estr_F26(i).game_teams(1).team_score) & " - " & Trim(estr_F26(i).game_teams(2).team_score))
                                    End If
                                End If

                        End Select
                    End If
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Returns the row index in frmCHK.dgvPar, -2 when the row exists but its COL_PAR_ACT box is
    ''' unchecked, or -1 when absent. The Elvitra game id is tried first, then the home and away Elvitra
    ''' team ids together.
    ''' </summary>
    Public Function Buscar_Partido_en_DatataGrid(ByVal indF26 As Short) As Short

        Dim i As Integer

        ' -1 remains when neither pass finds a row.
        Buscar_Partido_en_DatataGrid = -1

        ' Busco si ya está el partido en la lista del carrusel
        For i = 0 To frmCHK.dgvPar.RowCount() - 1
            ' Cells and ids are compared as trimmed text, so a numeric id matches its string form
            ' in the grid.
            If Trim(frmCHK.dgvPar(COL_PAR_IDCALOP, i).Value) = Trim(estr_F26(indF26).game_id) Then
                If frmCHK.dgvPar(COL_PAR_ACT, i).Value = False Then
                    Buscar_Partido_en_DatataGrid = -2
                Else
                    Buscar_Partido_en_DatataGrid = i
                End If

                ' A game-id hit returns at once, so the team-id pass runs only for matches that
                ' are absent by game id.
                Exit Function
            End If
        Next

        ' In this fallback pass, the first row in grid order whose home and away Elvitra team ids
        ' both equal the feed's teams is taken.
        For i = 0 To frmCHK.dgvPar.RowCount - 1
            If Trim(frmCHK.dgvPar(COL_PAR_IDLOCOP, i).Value) = Trim(Trim(estr_F26(indF26).game_teams(1).team_id)) AndAlso _
                Trim(frmCHK.dgvPar(COL_PAR_IDVISOP, i).Value) = Trim(Trim(estr_F26(indF26).game_teams(2).team_id)) Then
                If frmCHK.dgvPar(COL_PAR_ACT, i).Value = False Then
                    Buscar_Partido_en_DatataGrid = -2
                Else
                    Buscar_Partido_en_DatataGrid = i
                End If
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns 0 when the calendar row for the feed's game id exists and its teams carry the feed's
    ''' Elvitra team ids, and -1 otherwise, filling datos_Partido(indF26) from that row. It also
    ''' keeps, for each competition in Array_Compe, the lowest phase seen and the highest round
    ''' within that phase.
    ''' </summary>
    Public Function Buscar_Partido_en_Calendario(ByVal indF26 As Short) As Short

        Dim iPos As Short
        Dim rsCAL As ADODB.Recordset
        Dim sMensaje As String
        Dim iRetorno As Short
        ' Buscar Índice del Array Array_Compe para poner el codigo de la fase mas baja.
        Dim I As Short

        iPos = -1

        ' This is a first guess at the competition, taken from Array_Compe by Elvitra competition
        ' id. The calendar row read below overwrites these values.
        For I = 0 To UBound(Array_Compe)
            If Array_Compe(I).iComElvitra = estr_F26(indF26).compe_id Then
                iPos = I
                Exit For
            End If
        Next

        ' When the Elvitra competition id is not in Array_Compe, idCompe and the related fields
        ' keep whatever an earlier load left at this index.
        If iPos <> -1 Then
            datos_Partido(indF26).idCompe = Array_Compe(iPos).iCom
            datos_Partido(indF26).idCompeUnico = Array_Compe(iPos).iUnico
            datos_Partido(indF26).idCompeElvitra = estr_F26(indF26).compe_id
            datos_Partido(indF26).idCal = 0
        End If

        ' Miro si lo encuentro en el Calendario
        datos_Partido(indF26).idCal = 0

        ' IFNULL gives 0 for the competition and phase fields when the LEFT JOINs find nothing.
        ' The WHERE on COM.idDeporte still drops calendar rows without a competition of the
        ' current sport.
        sql = "SELECT CAL.*, IFNULL(idCompeElvitra,0) AS idCompeElvitra, IFNULL(idCompeUnico,0) AS idCompeUnico, IFNULL(TFases,0) AS TFases FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones      COM  ON COM.idCompe = CAL.idCompe"
        sql = sql & " LEFT OUTER JOIN CompeticionesFases FAS  ON FAS.idCompe = CAL.idCompe"
        sql = sql & "                                        AND FAS.codFase = CAL.codFase"
        sql = sql & " WHERE idCalElvitra = " & Trim(estr_F26(indF26).game_id)
        sql = sql & "   AND COM.idDeporte = " & Trim(CodigoDeporte)

        rsCAL = New ADODB.Recordset()
        ' The recordset is opened with default cursor settings and is only read.
        rsCAL.Open(sql, bdMySQL)


        ' Only the first returned row is used if several calendar rows share the Elvitra game id.
        If rsCAL.EOF = False Then

            datos_Partido(indF26).idCompe = rsCAL.Fields("idCompe").Value
            datos_Partido(indF26).idCompeElvitra = rsCAL.Fields("idCompeElvitra").Value
            datos_Partido(indF26).idCompeUnico = rsCAL.Fields("idCompeUnico").Value

            datos_Partido(indF26).idCal = rsCAL.Fields("idCal").Value
            datos_Partido(indF26).idCalElvitra = rsCAL.Fields("idCalElvitra").Value
            datos_Partido(indF26).codFase = rsCAL.Fields("codFase").Value
            datos_Partido(indF26).Jornada = rsCAL.Fields("Jornada").Value
            datos_Partido(indF26).idLoc = rsCAL.Fields("idLoc").Value
            datos_Partido(indF26).idVis = rsCAL.Fields("idVis").Value
            datos_Partido(indF26).ResLoc = rsCAL.Fields("ResLoc").Value
            datos_Partido(indF26).ResVis = rsCAL.Fields("ResVis").Value
            datos_Partido(indF26).PenLoc = rsCAL.Fields("PenLoc").Value
            datos_Partido(indF26).PenVis = rsCAL.Fields("PenVis").Value
            datos_Partido(indF26).idEstado = rsCAL.Fields("idEstado").Value
            datos_Partido(indF26).nbLoc = rsCAL.Fields("nbLoc").Value
            datos_Partido(indF26).nbVis = rsCAL.Fields("nbVis").Value
            datos_Partido(indF26).TFases = rsCAL.Fields("TFases").Value
            ' Fecha and Hora are trimmed. Fecha is later converted from year-month-day order when
            ' it is shown in the grid.
            datos_Partido(indF26).Fecha = Trim(rsCAL.Fields("Fecha").Value)
            datos_Partido(indF26).Hora = Trim(rsCAL.Fields("Hora").Value)

            ' The competition is located again, this time by the GS id from the calendar row,
            ' which can select a different entry than the Elvitra-id lookup above.
            iPos = -1
            For I = 0 To UBound(Array_Compe)
                If Array_Compe(I).iCom = rsCAL.Fields("idCompe").Value Then
                    iPos = I
                    Exit For
                End If
            Next
            If iPos <> -1 Then
                ' An entry whose phase and round are both not above 0 takes this match's phase,
                ' round and date as its first values.
                If Array_Compe(iPos).iFas <= 0 And Array_Compe(iPos).iJor <= 0 Then
                    Array_Compe(iPos).iFas = rsCAL.Fields("codFase").Value
                    Array_Compe(iPos).iJor = rsCAL.Fields("Jornada").Value
                    Array_Compe(iPos).sFec = rsCAL.Fields("Fecha").Value
                Else
                    ' After that, a lower phase replaces phase, round and date, and in the same
                    ' phase only a higher round replaces round and date. For example, with stored
                    ' phase 2 round 3, a row with phase 2 round 5 gives round 5, a row with phase
                    ' 1 round 8 gives phase 1 round 8, and a row with phase 3 changes nothing.
                    Select Case rsCAL.Fields("codFase").Value
                        Case Is < Array_Compe(iPos).iFas
                            Array_Compe(iPos).iFas = rsCAL.Fields("codFase").Value
                            Array_Compe(iPos).iJor = rsCAL.Fields("Jornada").Value
                            Array_Compe(iPos).sFec = rsCAL.Fields("Fecha").Value
                        Case Is = Array_Compe(iPos).iFas
                            If rsCAL.Fields("Jornada").Value > Array_Compe(iPos).iJor Then
                                Array_Compe(iPos).iJor = rsCAL.Fields("Jornada").Value
                                Array_Compe(iPos).sFec = rsCAL.Fields("Fecha").Value
                            End If
                        Case Else
                        'Nada
                    End Select
                End If

            End If

            ' Comprobar que el Partido está correctamente casado
            iRetorno = 0
            sMensaje = ""
            ' A calendar match whose teams' Elvitra ids differ from the feed is reported by mail and
            ' returns -1, the same as not found.
            If PartidoCorrectamentaCasado(datos_Partido(indF26).idLoc, estr_F26(indF26).game_teams(1).team_id, datos_Partido(indF26).idVis, estr_F26(indF26).game_teams(2).team_id, sMensaje) = False Then
                ' The mail prefix names the GS competition, the Elvitra game id and both team
                ' names ahead of the detail returned by PartidoCorrectamentaCasado.
                sMensaje = "Partido: idCompe GS = " & Trim(datos_Partido(indF26).idCompe) & ", game_id Elvitra = " & Trim(datos_Partido(indF26).idCalElvitra) & _
                           ", EqLocal = " & Trim(datos_Partido(indF26).nbLoc) & ", EqVisitante = " & Trim(datos_Partido(indF26).nbVis) & ". " & vbCrLf & sMensaje
                Call Enviar_Correo("[Carrusel elvitra] Error al procesar un F26", sMensaje)
                iRetorno = -1
            Else
                iRetorno = 0
            End If
        Else
            ' Not found also returns -1, with idCal left at 0.
            iRetorno = -1
        End If

        ' There is no Try here, so an error from Open or from a field read leaves the method
        ' before Close and reaches the caller.
        rsCAL.Close()
        rsCAL = Nothing

        Buscar_Partido_en_Calendario = iRetorno

    End Function

    ''' <summary>
    ''' Inserts one Carrusel row for the feed's current period and returns its idAccion, a state
    ''' code plus 1000. The period text game_period, not game_statusGS, chooses the code.
    ''' </summary>
    Public Function F26_Actualizar_Carrusel_Estado(ByVal indF26 As Short, ByVal iRetorno As Short) As Short

        Dim iCount As Short
        Dim sTexto As String
        Dim sCuerpo As String
        Dim sFechaHora As String

        sCuerpo = ""
        ' -1 is the result of every early exit and of any failure.
        F26_Actualizar_Carrusel_Estado = -1


        ' PreMatch, Extra Time, Extra Half Time and PostMatch return -1 before touching the
        ' database. Abandoned and all other periods go on to the insert.
        Select Case estr_F26(indF26).game_period
            Case "PreMatch"
                Exit Function
            Case "Extra Time", "Extra Half Time", "PostMatch"
                Exit Function
            Case "Abandoned"
            Case Else
        End Select

        Try

            rsCrr = New ADODB.Recordset()
            sql = "SELECT * FROM Carrusel"
            sql = sql & " WHERE idCarrusel = 0"
            ' The recordset is opened with a dynamic cursor and optimistic locking so that AddNew
            ' and Update below can insert through it. The idCarrusel = 0 filter is the only
            ' restriction in the SELECT.
            rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            'Insertamos un registro con los datos.
            'Para ello utilizamos el método AddNew.
            rsCrr.AddNew()

            ' FechaReal is yyyyMMdd and HoraReal is HHmmss in local time; for example, 21:05:09 is
            ' stored as 210509.
            rsCrr.Fields("FechaReal").Value = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            rsCrr.Fields("HoraReal").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

            ' Fills competition, phase, round and calendar ids, and marks the row with event
            ' "estado", deleted 0 and state 0.
            Call Actualizar_Carrusel_Campos_Comunes(rsCrr, indF26, "estado")

            iCount = 0

            ' Parte takes the numeric period code game_periodGS, while idAccion below follows the
            ' period text.
            rsCrr.Fields("Parte").Value = estr_F26(indF26).game_periodGS

            ' The period maps to idAccion and clock as follows: First Half 1001 minute 1, Half
            ' Time 1002 minute 47, Second Half 1003 minute 1, Extra First Half 1004 minute 1,
            ' Extra Second Half 1005 minute 1, Full Time 1007 minute 47, all with second 0.
            ' Penalty Shootout 1006 and Abandoned 1008 set no clock. Other periods leave idAccion
            ' as the new row holds it.
            Select Case estr_F26(indF26).game_period
                Case "PreMatch"
                Case "First Half"
                    rsCrr.Fields("idAccion").Value = 1001
                    rsCrr.Fields("Minuto").Value = 1
                    rsCrr.Fields("Segundo").Value = 0
                Case "Half Time"
                    rsCrr.Fields("idAccion").Value = 1002
                    rsCrr.Fields("Minuto").Value = 47
                    rsCrr.Fields("Segundo").Value = 0
                Case "Second Half"
                    rsCrr.Fields("idAccion").Value = 1003
                    rsCrr.Fields("Minuto").Value = 1
                    rsCrr.Fields("Segundo").Value = 0
                Case "Extra Time"
                Case "Extra First Half"
                    rsCrr.Fields("idAccion").Value = 1004
                    rsCrr.Fields("Minuto").Value = 1
                    rsCrr.Fields("Segundo").Value = 0
                Case "Extra Half Time"
                Case "Extra Second Half"
                    rsCrr.Fields("idAccion").Value = 1005
                    rsCrr.Fields("Minuto").Value = 1
                    rsCrr.Fields("Segundo").Value = 0
                Case "Full Time"
                    rsCrr.Fields("idAccion").Value = 1007
                    rsCrr.Fields("Minuto").Value = 47
                    rsCrr.Fields("Segundo").Value = 0
                Case "Penalty Shootout"
                    rsCrr.Fields("idAccion").Value = 1006
                Case "PostMatch"
                Case "Abandoned"
                    rsCrr.Fields("idAccion").Value = 1008
                Case Else
            End Select

            ' iCount is the value returned to the caller. Subtracting 1000 gives the index into
            ' array_EST_GS, so 1003 selects entry 3.
            iCount = rsCrr.Fields("idAccion").Value

            ' Scores are stored as the feed's trimmed text.
            rsCrr.Fields("iGolesLoc").Value = Trim(estr_F26(indF26).game_teams(1).team_score)
            rsCrr.Fields("iGolesVis").Value = Trim(estr_F26(indF26).game_teams(2).team_score)


            sFechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            sFechaHora = sFechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            sFechaHora = sFechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            sFechaHora = sFechaHora & "-"
            sFechaHora = sFechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
            sFechaHora = sFechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            sFechaHora = sFechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            ' UsrAlta is yyyyMMdd-HHmmss followed by -ELVITRA-F26-, the user id and the machine.
            rsCrr.Fields("UsrAlta").Value = sFechaHora & "-ELVITRA-F26-" & Nid_Usuario & "-" & Maquina

            '       Guardamos los datos en la tabla.
            rsCrr.Update()

            rsCrr.Close()

            rsCrr = Nothing


            sTexto = "-ALTA-"
            ' A code not above 1000 is logged as ERROR with its value instead of a state name, for
            ' example -ALTA-ERROR 0-Home - Away.
            If iCount > 1000 Then
                sTexto = sTexto & Trim(array_EST_GS(iCount - 1000)) & "-"
            Else
                sTexto = sTexto & "ERROR " & Trim(iCount) & "-"
            End If
            sTexto = sTexto & Trim(estr_F26(indF26).game_teams(1).team_name) & " - "
            sTexto = sTexto & Trim(estr_F26(indF26).game_teams(2).team_name)

            Call Grabar_Log_Goleadores(sTexto)
            ' The result is set before the abandoned-match mail. If that mail throws, the catch
            ' returns -1 even though Update has already saved the row.
            F26_Actualizar_Carrusel_Estado = iCount

            Select Case estr_F26(indF26).game_period
                Case "Abandoned" ' Partido Abandonado, aviso para que lo revisen
                    ' For an abandoned match, a mail is sent with both team names and the listings
                    ' that F26_Carrusel_Sacar_Goleadores_Partido gives for "G" and "T".
                    sCuerpo = "Partido SUSPENDIDO" & vbTab & " = " & vbTab & datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis & "<BR>"
                    sCuerpo = sCuerpo & F26_Carrusel_Sacar_Goleadores_Partido("G", indF26)
                    sCuerpo = sCuerpo & F26_Carrusel_Sacar_Goleadores_Partido("T", indF26)
                    Call Enviar_Correo("[Carrusel elvitra] PARTIDO SUSPENDIDO  ........  " & datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis, sCuerpo)
            End Select

        Catch ex As Exception

            ' Any failure mails alert 103 and returns -1. rsCrr is module-level and is closed
            ' on this path, discarding any pending new row.
            Call Cerrar_Recordset(rsCrr)
            ' The alert text carries the exception's hash code and message, and 0, 0 are passed
            ' for the result and state arguments.
            Call F26_Rellenar_Correo(" ERROR[" & ex.GetHashCode().ToString() & "] !!!!. " & ex.Message.ToString(), 103, indF26, 0, 0)
            F26_Actualizar_Carrusel_Estado = -1

        End Try


    End Function

    ''' <summary>
    ''' Rewrites one Calendario row found by idCal and idCompe. With iRes nonzero it writes the
    ''' feed's score and penalties; it always writes the qualification column Clf; and when
    ''' datos_Partido.idEstado is above 1000 it writes the state less 1000. Each change is reported
    ''' through Marcar_Ficheros_Xml.
    ''' </summary>
    Public Sub F26_Actualizar_Calendario_MySQL(ByVal indF26 As Short, ByVal iRes As Short)

        Dim rsCAL As ADODB.Recordset = Nothing
        Dim bEnviarCorreo As Boolean = False
        Dim sMensaje As String = ""
        Dim ResLoc As Short
        Dim ResVis As Short
        Dim PenLoc As Short
        Dim PenVis As Short
        Dim sResOf As String = ""
        Dim sResL As String = ""
        Dim sEstado As String = ""
        Dim sCab As String = ""
        Dim sResOLoc As String = ""
        Dim sResOVis As String = ""

        Try

            sql = "SELECT * FROM Calendario"
            sql = sql & " WHERE idCal   = " & Trim(datos_Partido(indF26).idCal)
            sql = sql & "   AND idCompe = " & Trim(datos_Partido(indF26).idCompe)

            rsCAL = New ADODB.Recordset()
            ' The cursor is updatable so that every field assignment below is saved by the single
            ' Update call.
            rsCAL.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            sResL = ""
            sEstado = ""

            If rsCAL.EOF = False Then

                ' opcQuiniela is read as a Boolean. It decides the arguments of the result-change
                ' call to Marcar_Ficheros_Xml and is passed as-is to the state-change call.
                bEnviarCorreo = rsCAL.Fields("opcQuiniela").Value

                sCab = Trim(rsCAL.Fields("nbLoc").Value) & " - " & Trim(rsCAL.Fields("nbVis").Value)

                ' iRes is a Short used as a condition, so any nonzero value counts as a score
                ' change.
                If iRes Then
                    ' The outcome is classed before and after the new score as GL (home ahead), GV
                    ' (away ahead) or E (level). For example, 1-1 changing to 2-1 turns E into GL.
                    Select Case rsCAL.Fields("ResLoc").Value
                        Case Is > rsCAL.Fields("ResVis").Value
                            sResOLoc = "GL"
                        Case Is < rsCAL.Fields("ResVis").Value
                            sResOLoc = "GV"
                        Case Is = rsCAL.Fields("ResVis").Value
                            sResOLoc = "E"
                    End Select

                    rsCAL.Fields("ResLoc").Value = estr_F26(indF26).game_teams(1).team_score
                    rsCAL.Fields("ResVis").Value = estr_F26(indF26).game_teams(2).team_score

                    Select Case rsCAL.Fields("ResLoc").Value
                        Case Is > rsCAL.Fields("ResVis").Value
                            sResOVis = "GL"
                        Case Is < rsCAL.Fields("ResVis").Value
                            sResOVis = "GV"
                        Case Is = rsCAL.Fields("ResVis").Value
                            sResOVis = "E"
                    End Select

                    rsCAL.Fields("PenLoc").Value = estr_F26(indF26).game_teams(1).team_pen_score
                    rsCAL.Fields("PenVis").Value = estr_F26(indF26).game_teams(2).team_pen_score

                    sResL = Trim(rsCAL.Fields("ResLoc").Value) & " - " & Trim(rsCAL.Fields("ResVis").Value)

                    ' With opcQuiniela set, an unchanged outcome calls Marcar_Ficheros_Xml with 1,
                    ' 0, False and a changed one with 1, 1, True. Without it, the call is always
                    ' 1, 1, False.
                    If bEnviarCorreo Then
                        If sResOLoc = sResOVis Then
                            Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1, 0, False)
                        Else
                            Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1, 1, True)
                        End If
                    Else
                        Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1, 1, False)
                    End If

                End If

                ' The values read back are the new ones when iRes was set and the stored ones
                ' otherwise, so Clf is recomputed on every call.
                ResLoc = rsCAL.Fields("ResLoc").Value
                ResVis = rsCAL.Fields("ResVis").Value
                PenLoc = rsCAL.Fields("PenLoc").Value
                PenVis = rsCAL.Fields("PenVis").Value

                ' iTipoFase is a shared variable read by
                ' Comprobar_Clasificacado_Eliminatoria_MySQL, so it must be set from TFases right
                ' before that call.
                iTipoFase = datos_Partido(indF26).TFases
                rsCAL.Fields("Clf").Value = Comprobar_Clasificacado_Eliminatoria_MySQL(rsCAL.Fields("idCompe").Value, rsCAL.Fields("CodFase").Value, rsCAL.Fields("Jornada").Value, rsCAL.Fields("idLoc").Value, rsCAL.Fields("idVis").Value, ResLoc, ResVis, PenLoc, PenVis)

                ' Values above 1000 come from F26_Actualizar_Carrusel_Estado. For example, 1007
                ' writes state 7 to the row and takes the state name from array_EST_GS(7).
                If datos_Partido(indF26).idEstado > 1000 Then
                    rsCAL.Fields("idEstado").Value = datos_Partido(indF26).idEstado - 1000
                    sEstado = Trim(array_EST_GS(datos_Partido(indF26).idEstado - 1000))
                    Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1001, datos_Partido(indF26).idEstado, bEnviarCorreo)
                End If

                sResOf = "CAL"

                ' Preparo mensaje de cambio
                If iRes <> 0 And datos_Partido(indF26).idEstado > 1000 Then
                    sResOf = "CAMBIO DE ESTADO y RESULTADO"
                Else
                    ' In this branch at most one of the two changes holds, so sResOf stays "CAL"
                    ' only when neither the score nor the state changed.
                    If iRes <> 0 Then sResOf = "CAMBIO DE RESULTADO"
                    If datos_Partido(indF26).idEstado > 1000 Then sResOf = "CAMBIO DE ESTADO"
                End If

                ' Monto el cuerpo del correo
                sMensaje = "Partido" & vbTab & " = " & vbTab & sCab & "<BR>"
                ' The body always names the match and adds the result and state lines only when
                ' they were filled above.
                If Trim(sResL) <> "" Then
                    sMensaje = sMensaje & "Resultado" & vbTab & " = " & vbTab & sResL & "<BR>"
                End If
                If Trim(sEstado) <> "" Then
                    sMensaje = sMensaje & "Estado" & vbTab & " = " & vbTab & sEstado & "<BR>"
                End If

                ' When no row matched, nothing is written and no error is raised.
                rsCAL.Update()

            End If

            rsCAL.Close()
            rsCAL = Nothing

        Catch ex As Exception

            ' On failure the recordset is closed, and alert 102 is sent with iRes and the
            ' in-memory state. A second mail carries the SQL text, and an error from that mail is
            ' swallowed.
            Call Cerrar_Recordset(rsCAL)

            Call F26_Rellenar_Correo(" ERROR[" & ex.GetHashCode().ToString() & "] !!!!. " & ex.Message.ToString(), 102, indF26, iRes, datos_Partido(indF26).idEstado)
            Try
                sMensaje = " ERROR[" & ex.GetHashCode().ToString() & "] !!!!. " & ex.Message.ToString() & "<BR>"
                sMensaje = sMensaje & "sql=" & Trim(sql) & "<BR>"
                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A F26_Actualizar_Calendario_MySQL", sMensaje)
            Catch ex2 As Exception
                'Ni idea de que poner aquí. Lo único, para que no se caiga
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Decides a two-leg tie from this second leg (iLoc at home, scoring iGolL against iGolV) and
    ''' the first leg stored with the teams swapped, returning L, V or ?. It tests aggregate goals
    ''' first, then away goals, then penalties.
    ''' </summary>
    Public Function F26_Comprobar_Resultado_Eliminatoria_MySQL(ByVal iCom As Short, ByVal iFas As Short, ByVal iLoc As Integer, ByVal iVis As Integer, ByVal iGolL As Short, ByVal iGolV As Short, ByVal iPenL As Short, ByVal iPenV As Short) As String

        Dim rsCAL As ADODB.Recordset
        Dim sClf As String

        sClf = "?"

        Try

            sql = "SELECT * FROM Calendario "
            sql = sql & " WHERE idCompe = " & Trim(iCom)
            sql = sql & "   AND codFase = " & Trim(iFas)
            sql = sql & "   AND Jornada = 1"
            ' The first leg is round 1 of the same phase with iVis at home, so its ResVis are
            ' iLoc's goals and its ResLoc are iVis's goals.
            sql = sql & "   AND idLoc = " & Trim(iVis)
            sql = sql & "   AND idVis = " & Trim(iLoc)

            rsCAL = New ADODB.Recordset()
            rsCAL.Open(sql, bdMySQL)

            ' When there is no first-leg row, the result stays "?".
            If rsCAL.EOF = False Then
                ' iVis's aggregate is first-leg ResLoc plus iGolV, and iLoc's aggregate is
                ' first-leg ResVis plus iGolL.
                If rsCAL.Fields("ResLoc").Value + iGolV > rsCAL.Fields("ResVis").Value + iGolL Then
                    sClf = "V"
                Else
                    If rsCAL.Fields("ResVis").Value + iGolL > rsCAL.Fields("ResLoc").Value + iGolV Then
                        sClf = "L"
                    Else
                        ' With the aggregate level, iLoc's away goals (first-leg ResVis) are
                        ' compared with iVis's away goals (iGolV). For example, a first leg of 2-1
                        ' and this leg 1-0 give 2-2 on aggregate, and then 1 against 0 returns L.
                        If rsCAL.Fields("ResVis").Value > iGolV Then
                            sClf = "L"
                        Else
                            If rsCAL.Fields("ResVis").Value < iGolV Then
                                sClf = "V"
                            Else
                                ' If the tie is still level, the penalty scores decide, and equal
                                ' penalties keep ?.
                                If iPenL > iPenV Then
                                    sClf = "L"
                                Else
                                    If iPenL < iPenV Then
                                        sClf = "V"
                                    Else
                                        sClf = "?"
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If

            rsCAL.Close()
            rsCAL = Nothing

        Catch ex As Exception

            ' Errors are mailed with the SQL text, and the function still returns the current
            ' sClf, which is "?" unless a branch set it before the error.
            Try
                Dim sMensaje As String
                sMensaje = " ERROR[" & ex.GetHashCode().ToString() & "] !!!!. " & ex.Message.ToString() & "<BR>"
                sMensaje = sMensaje & "sql=" & Trim(sql) & "<BR>"
                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A F26_Comprobar_Resultado_Eliminatoria_MySQL", sMensaje)
            Catch ex2 As Exception
                'Ni idea de que poner aquí. Lo único, para que no se caiga
            End Try

        End Try

        F26_Comprobar_Resultado_Eliminatoria_MySQL = sClf

    End Function

    ''' <summary>
    ''' Copies the match's calendar keys into a Carrusel row being added and tags it with sEvento.
    ''' It always returns 0, and the recordset passed in must already be on the new row.
    ''' </summary>
    Public Function Actualizar_Carrusel_Campos_Comunes(ByVal rsCrf As ADODB.Recordset, ByVal indF26 As Short, ByVal sEvento As String) As Short

        rsCrf.Fields("idCompe").Value = datos_Partido(indF26).idCompe
        ' Both branches write the same Jornada. A codFase of "0" is written as the number 0, and
        ' any other value is written as stored.
        If datos_Partido(indF26).codFase = "0" Then
            rsCrf.Fields("Jornada").Value = datos_Partido(indF26).Jornada
            rsCrf.Fields("CodFase").Value = 0
        Else
            rsCrf.Fields("Jornada").Value = datos_Partido(indF26).Jornada
            rsCrf.Fields("CodFase").Value = datos_Partido(indF26).codFase
        End If
        rsCrf.Fields("idCal").Value = datos_Partido(indF26).idCal
        rsCrf.Fields("idCalElvitra").Value = datos_Partido(indF26).idCalElvitra
        rsCrf.Fields("idEvento").Value = sEvento
        rsCrf.Fields("idDeleted").Value = 0
        rsCrf.Fields("idEstado").Value = 0

        Return 0

    End Function

    ''' <summary>
    ''' Returns the mark stored in Calendario.Clf: "L", "V", "?" or an empty string. The shared
    ''' iTipoFase selects the rule.
    ''' </summary>
    Public Function Comprobar_Clasificacado_Eliminatoria_MySQL(ByVal iCom As Short, ByVal iFas As Short, ByVal iJor As Short, ByVal iLoc As Integer, ByVal iVis As Integer, ByVal iGolL As Short, ByVal iGolV As Short, ByVal iPenL As Short, ByVal iPenV As Short) As String

        Dim sClf As String = ""

        Select Case iTipoFase
            Case 1  ' DIRECTO IDA
                ' For a single-match tie, goals plus penalties are compared for each side. For
                ' example, 1-1 with penalties 4-3 compares 5 with 4 and gives L.
                sClf = Poner_Clasificado_Eliminatoria(iGolL + iPenL, iGolV + iPenV)

            Case 2  ' IDA + VUELTA
                Select Case iJor
                    Case 1  ' Comprobar los goles de la jornada de vuelta
                        ' Round 1 always gives ? under this phase type.
                        sClf = "?"
                    Case 2
                        ' In the second leg, penalties decide first. With equal penalties,
                        ' including 0-0, the first leg is looked up through
                        ' Comprobar_Resultado_Jornada_Ida with zero partial goals.
                        sClf = Poner_Clasificado_Eliminatoria(iPenL, iPenV)
                        If sClf = "?" Then
                            sClf = Comprobar_Resultado_Jornada_Ida(iCom, iFas, iLoc, iVis, iGolL, iGolV, 0, 0)
                        End If
                    ' Other rounds, and phase types 3 to 6 or any other type, return the empty
                    ' string.
                    Case Else
                End Select

            Case 3  ' IDA + GOLES DE FUERA
            Case 4  ' IDA + PENALTIES
            Case 5  ' IDA + vUELTA + GOLES DE FUERA
            Case 6  ' IDA + VUELTA + GOLES DE FUERA + PENALTIES
        End Select

        Return sClf

    End Function

    ''' <summary>
    ''' Returns L when the first value is higher, V when the second is higher, and ? when they are
    ''' equal.
    ''' </summary>
    Public Function Poner_Clasificado_Eliminatoria(ByVal iResLoc As Short, ByVal iResVis As Short) As String

        Poner_Clasificado_Eliminatoria = "?"

        Select Case iResLoc
            Case Is > iResVis
                Poner_Clasificado_Eliminatoria = "L"
            Case Is < iResVis
                Poner_Clasificado_Eliminatoria = "V"
            Case Else
                ' El de arriba
        End Select

    End Function

    ''' <summary>
    ''' Decides a second leg in which idLoc is at home scoring iResLoc against iResVis, using the
    ''' finished first leg in which idVis was at home. It returns L, V or ?. There is no Try here,
    ''' so a query error reaches the caller.
    ''' </summary>
    Public Function Comprobar_Resultado_Jornada_Ida(ByVal iCom As Integer, ByVal iFas As Short, ByVal idLoc As Integer, ByVal idVis As Integer, ByVal iResLoc As Short, ByVal iResVis As Short, ByVal iResParLoc As Short, ByVal iResParVis As Short) As String

        Dim rsCAL As ADODB.Recordset
        Dim iResL As Integer
        Dim iResV As Integer
        Dim iCont As Short
        Dim iResPar1 As Short
        Dim iResPar2 As Short

        iResPar1 = 0 : iResPar2 = 0

        Comprobar_Resultado_Jornada_Ida = "?"

        sql = "SELECT * FROM Calendario "
        sql = sql & "  WHERE idCompe  = " & Trim(iCom)
        sql = sql & "    AND CodFase  = " & Trim(iFas)
        sql = sql & "    AND Jornada  = 1"
        sql = sql & "    AND idEstado = 7"       ' Solo si está finalizado
        sql = sql & "    AND idLoc = " & Trim(idVis)
        sql = sql & "    AND idVis = " & Trim(idLoc)

        rsCAL = New ADODB.Recordset()
        rsCAL.Open(sql, bdMySQL)

        If rsCAL.EOF = False Then
            iResL = rsCAL.Fields("resLoc").Value
            iResV = rsCAL.Fields("resVis").Value

            ' iResL + iResVis is idVis's aggregate (at home in the first leg, away now), and iResV
            ' + iResLoc is idLoc's aggregate. For example, a first leg of 1-0 and a second leg of
            ' 2-1 give 2 against 2.
            Select Case iResL + iResVis
                Case Is > iResV + iResLoc
                    Comprobar_Resultado_Jornada_Ida = "V"
                Case Is < iResV + iResLoc
                    Comprobar_Resultado_Jornada_Ida = "L"
                Case Else
                    ' With the aggregate level, idLoc's away goals (first-leg iResV) are compared
                    ' with idVis's away goals (iResVis). In the example, 0 against 1 returns V.
                    Select Case iResV
                        Case Is > iResVis
                            Comprobar_Resultado_Jornada_Ida = "L"
                        Case Is < iResVis
                            Comprobar_Resultado_Jornada_Ida = "V"
                        Case Else
                            ' Compruebo el Gol de la Par del Visitante, por el que le den a él en el campo.
                            iResPar1 = iResParVis
                            ' The five ResL and ResV columns of the first leg are summed onto the
                            ' passed values, with idVis's side starting from iResParVis and
                            ' idLoc's side from iResParLoc. The higher total wins, and a tie
                            ' leaves ?.
                            iResPar2 = iResParLoc
                            For iCont = 1 To 5
                                iResPar1 = iResPar1 + rsCAL.Fields("ResL" & Trim(iCont)).Value
                                iResPar2 = iResPar2 + rsCAL.Fields("ResV" & Trim(iCont)).Value
                            Next
                            Select Case iResPar1
                                Case Is > iResPar2
                                    Comprobar_Resultado_Jornada_Ida = "V"
                                Case Is < iResPar2
                                    Comprobar_Resultado_Jornada_Ida = "L"
                            End Select

                    End Select

            End Select

        End If

        rsCAL.Close()
        rsCAL = Nothing

        Return Comprobar_Resultado_Jornada_Ida

    End Function

    ''' <summary>
    ''' Maps an Elvitra team id to the GS idEquipo for the current sport through the ByRef iNidEqu;
    ''' the function value itself is always 0.
    ''' </summary>
    Public Function Sacar_id_Equipo_Elvitra(ByVal iEquOP As Integer, ByRef iNidEqu As Integer) As Integer

        Dim rsCar As ADODB.Recordset

        Sacar_id_Equipo_Elvitra = 0

        sql = "SELECT * FROM Equipos"
        sql = sql & " WHERE idEquipoElvitra = " & Trim(iEquOP)
        sql = sql & "   AND idDeporte = " & Trim(CodigoDeporte)

        ' iNidEqu is 0 when no team matches or when the query fails.
        iNidEqu = 0
        Try

            rsCar = New ADODB.Recordset()
            rsCar.Open(sql, bdMySQL)

            If rsCar.EOF = False Then
                iNidEqu = rsCar.Fields("idEquipo").Value
            End If

            rsCar.Close()
            rsCar = Nothing

        Catch ex As Exception

            Try
                Dim sMensaje As String
                sMensaje = " ERROR[" & ex.GetHashCode().ToString() & "] !!!!. " & ex.Message.ToString() & "<BR>"
                sMensaje = sMensaje & "idEquipoElvitra=" & Trim(iEquOP) & "<BR>"
                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la A llamada Sacar_id_Equipo_Elvitra", sMensaje)
            Catch ex2 As Exception
                'Ni idea de que poner aquí. Lo único, para que no se caiga
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Maps an Elvitra player id to the GS player id, name and dorsal through the ByRef arguments;
    ''' the function value itself is always 0.
    ''' </summary>
    Public Function Sacar_id_Jugador_Elvitra(ByVal iJugOP As Integer, ByRef iNidJug As Integer, ByRef sNomJug As String, ByRef iDorJug As Short) As Integer

        Dim rsCar As ADODB.Recordset

        ' The id and name are cleared first, but iDorJug keeps the caller's value when no player
        ' is found or the query fails.
        iNidJug = 0
        sNomJug = ""

        Sacar_id_Jugador_Elvitra = 0

        sql = "SELECT * FROM Jugadores"
        sql = sql & " WHERE idJugadorElvitra = " & Trim(iJugOP)
        ' Elvitra player id 0 never matches, and the sport is fixed to 1 here rather than
        ' CodigoDeporte.
        sql = sql & "   AND idJugadorElvitra > 0"
        sql = sql & "   AND idDeporte = 1"

        Try

            rsCar = New ADODB.Recordset()
            rsCar.Open(sql, bdMySQL)

            If rsCar.EOF = False Then
                iNidJug = rsCar.Fields("idJugador").Value
                sNomJug = rsCar.Fields("nbJugador").Value
                iDorJug = rsCar.Fields("Dorsal").Value
            End If

            rsCar.Close()
            rsCar = Nothing

        Catch ex As Exception

            Try
                Dim sMensaje As String
                sMensaje = " ERROR[" & ex.GetHashCode().ToString() & "] !!!!. " & ex.Message.ToString() & "<BR>"
                sMensaje = sMensaje & "idJugadorElvitra=" & Trim(iJugOP) & "<BR>"
                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A Sacar_id_Jugador_Elvitra", sMensaje)
            Catch ex2 As Exception
                'Ni idea de que poner aquí. Lo único, para que no se caiga
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Shows the match's current score, penalties and state in frmCRR.dgvPar. It updates the row
    ''' keyed by competition and calendar id, or appends a new row when there is none. sHora is the
    ''' time of the current pass.
    ''' </summary>
    Public Sub Comprobar_Partido_Datagrid(ByVal indF26 As Short, ByVal sHora As String)

        Dim i As Short
        Dim bExisteEnParrilla As Boolean = False
        Dim idEstadoGS As Short

        For i = 0 To frmCRR.dgvPar.RowCount() - 1
            ' Keys are compared as trimmed text, and only the first matching row is updated.
            If Trim(frmCRR.dgvPar(COL_PAR_IDCOMPE, i).Value) = Trim(datos_Partido(indF26).idCompe) AndAlso _
               Trim(frmCRR.dgvPar(COL_PAR_IDCAL, i).Value) = Trim(datos_Partido(indF26).idCal) Then

                bExisteEnParrilla = True
                frmCRR.dgvPar(COL_PAR_HOR, i).Value = sHora
                frmCRR.dgvPar(COL_PAR_RES, i).Value = Trim(estr_F26(indF26).game_teams(1).team_score) & " - " & Trim(estr_F26(indF26).game_teams(2).team_score)
                frmCRR.dgvPar(COL_PAR_RESL, i).Value = Trim(estr_F26(indF26).game_teams(1).team_score)
                frmCRR.dgvPar(COL_PAR_RESV, i).Value = Trim(estr_F26(indF26).game_teams(2).team_score)
                frmCRR.dgvPar(COL_PAR_PENL, i).Value = Trim(estr_F26(indF26).game_teams(1).team_pen_score)
                frmCRR.dgvPar(COL_PAR_PENV, i).Value = Trim(estr_F26(indF26).game_teams(2).team_pen_score)
                ' The stored state may carry the +1000 marker of a fresh change. The marker is
                ' removed so that array_EST_GS is indexed by the plain state; for example, 1003
                ' shows entry 3.
                idEstadoGS = datos_Partido(indF26).idEstado
                If idEstadoGS > 1000 Then '  Ha Habido Cambio de estado
                    idEstadoGS = datos_Partido(indF26).idEstado - 1000
                End If
                frmCRR.dgvPar(COL_PAR_EST, i).Value = Trim(array_EST_GS(idEstadoGS))
                frmCRR.dgvPar(COL_PAR_IDEST, i).Value = Trim(idEstadoGS)

                Exit For

            End If
        Next

        ' si no está en parrilla lo añado
        If bExisteEnParrilla = False Then

            ' The new row is addressed as Rows.Count - 1, which is the last row after Add.
            frmCRR.dgvPar.Rows.Add()
            frmCRR.dgvPar(COL_PAR_HOR, frmCRR.dgvPar.Rows.Count - 1).Value = sHora
            frmCRR.dgvPar(COL_PAR_LOC, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).nbLoc)
            frmCRR.dgvPar(COL_PAR_VIS, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).nbVis)
            frmCRR.dgvPar(COL_PAR_IDLOC, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).idLoc)
            frmCRR.dgvPar(COL_PAR_IDVIS, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).idVis)
            frmCRR.dgvPar(COL_PAR_RES, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(estr_F26(indF26).game_teams(1).team_score) & " - " & Trim(estr_F26(indF26).game_teams(2).team_score)
            frmCRR.dgvPar(COL_PAR_RESL, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(estr_F26(indF26).game_teams(1).team_score)
            frmCRR.dgvPar(COL_PAR_RESV, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(estr_F26(indF26).game_teams(2).team_score)
            frmCRR.dgvPar(COL_PAR_PENL, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(estr_F26(indF26).game_teams(1).team_pen_score)
            frmCRR.dgvPar(COL_PAR_PENV, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(estr_F26(indF26).game_teams(2).team_pen_score)

            idEstadoGS = datos_Partido(indF26).idEstado
            If idEstadoGS > 1000 Then '  Ha Habido Cambio de estado
                idEstadoGS = datos_Partido(indF26).idEstado - 1000
            End If

            frmCRR.dgvPar(COL_PAR_EST, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(array_EST_GS(idEstadoGS))
            frmCRR.dgvPar(COL_PAR_IDEST, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(idEstadoGS)

            ' The date cell is filled only when Fecha is not empty. It is converted with the "AMD"
            ' and "D-M-A" codes and followed by Hora.
            If datos_Partido(indF26).Fecha <> "" Then
                frmCRR.dgvPar(COL_PAR_BTNEST, frmCRR.dgvPar.Rows.Count - 1).Value = Formatear_Fechas(datos_Partido(indF26).Fecha, "AMD", "D-M-A") & "  " & datos_Partido(indF26).Hora
            End If
            frmCRR.dgvPar(COL_PAR_IDCAL, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).idCal)
            frmCRR.dgvPar(COL_PAR_IDCALOP, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).idCalElvitra)
            ' The COL_PAR_IDCOMPE and COL_PAR_IDCAL cells filled here are the keys that the update
            ' branch above matches on later passes.
            frmCRR.dgvPar(COL_PAR_IDCOMPE, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).idCompe)
            frmCRR.dgvPar(COL_PAR_IDCOMPEOP, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).idCompeElvitra)
            frmCRR.dgvPar(COL_PAR_IDSEASON, frmCRR.dgvPar.Rows.Count - 1).Value = "????"
            frmCRR.dgvPar(COL_PAR_IDTIPOEQU, frmCRR.dgvPar.Rows.Count - 1).Value = "???"
            frmCRR.dgvPar(COL_PAR_JOR, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).Jornada)
            frmCRR.dgvPar(COL_PAR_CODFAS, frmCRR.dgvPar.Rows.Count - 1).Value = Trim(datos_Partido(indF26).codFase)

            frmCRR.dgvPar.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Reports whether the calendar's team ids carry the same Elvitra team ids as the feed: True when
    ''' both match. The function-name variable is set to True on a mismatch or a missing team, and
    ''' bCasadoCorrectamente, which is what is returned, is the inverse of it. On False, sMensaje
    ''' explains the mismatch.
    ''' </summary>
    Public Function PartidoCorrectamentaCasado(ByVal idLocGs As Integer, ByVal idLocElvitra As Integer, ByVal idVisGs As Integer, ByVal idVisElvitra As Integer, ByRef sMensaje As String) As Boolean

        Dim rsEqu As ADODB.Recordset
        Dim idLocOptainc As Integer
        Dim idVisOptainc As Integer
        Dim bCasadoCorrectamente As Boolean = True

        sMensaje = ""
        ' The function-name variable starts at False, and each team check sets it to True when a
        ' problem is found.
        idLocOptainc = 0 : idVisOptainc = 0 : PartidoCorrectamentaCasado = False

        'Miru que el Equipo Local de Calendario Elvitra tiene asignado el código Elvitra de GS
        sql = "SELECT idEquipoElvitra FROM Equipos WHERE idEquipo = " & Trim(idLocGs)

        rsEqu = New ADODB.Recordset()
        rsEqu.Open(sql, bdMySQL)

        ' A GS team whose idEquipoElvitra differs from the feed id, or a GS team id with no row in
        ' Equipos, marks the match as wrongly matched.
        If rsEqu.EOF = False Then
            If rsEqu.Fields("idEquipoElvitra").Value <> idLocElvitra Then
                idLocOptainc = rsEqu.Fields("idEquipoElvitra").Value
                PartidoCorrectamentaCasado = True
            End If
            ' The stored Elvitra id is kept for the message whether or not it matched, and a
            ' missing team leaves 0.
            idLocOptainc = rsEqu.Fields("idEquipoElvitra").Value
        Else
            PartidoCorrectamentaCasado = True
        End If

        rsEqu.Close()
        rsEqu = Nothing


        'Miru que el Equipo Visitante de Calendario Elvitra tiene asignado el código Elvitra de GS
        sql = "SELECT idEquipoElvitra FROM Equipos WHERE idEquipo = " & Trim(idVisGs)

        rsEqu = New ADODB.Recordset()
        rsEqu.Open(sql, bdMySQL)

        If rsEqu.EOF = False Then
            If rsEqu.Fields("idEquipoElvitra").Value <> idVisElvitra Then
                PartidoCorrectamentaCasado = True
            End If
            idVisOptainc = rsEqu.Fields("idEquipoElvitra").Value
        Else
            PartidoCorrectamentaCasado = True
        End If

        rsEqu.Close()
        rsEqu = Nothing

        ' For example, with the home team correct and the away team holding Elvitra id 55 against
        ' feed id 77, the function returns False and the message lists both pairs.
        If PartidoCorrectamentaCasado = True Then
            sMensaje = " ERROR, Partido casado incorrectamente o Equipos incorrectos. Los id's de los equipos del partido (F26) no coinciden con los que hay en el calendarioe GS. COMPRUEBA QUE EL PARTIDO ESTA CASADO CORRECTAMENTE O SI LOS EQUIPOS SON LOS CORRECTOS!!! " & vbCrLf
            sMensaje = sMensaje & "idLocElvitra en F26 = " & Trim(idLocElvitra) & ", idLocElvitra en Base Gs = " & Trim(idLocOptainc) & ". " & vbCrLf
            sMensaje = sMensaje & "idVisElvitra en F26 = " & Trim(idVisElvitra) & ", idVisElvitra en Base Gs = " & Trim(idVisOptainc) & ". " & vbCrLf
            bCasadoCorrectamente = False
        End If

        Return bCasadoCorrectamente

    End Function

End Module

''' <summary>
''' Keeps the goal rows of one match in the Carrusel table in step with the goals held in estr_F26
''' and datos_Partido at the same index. Actualizar_Partidos_Carrusel_Goles is the entry point. For
''' each of the two teams it compares team_scoreGS, copied from datos_Partido, with team_score from
''' estr_F26. Depending on the result it calls F26_Regrabar_Carrusel_Goles to correct existing rows,
''' F26_Alta_Carrusel_Goles to insert missing ones and F26_Eliminar_Carrusel_Goles to mark surplus
''' ones with idEstado 999. Stored rows are paired with feed goals purely by position after ordering
''' by Parte, Minuto and Segundo. The methods share the rsCrr recordset and the sql string, and
''' F26_Carrusel_Sacar_Goleadores_Partido builds the goal and red-card summary appended to the
''' notification mails.
''' </summary>
Module Modulos_Carrusel_F26_BD_Goles

    ''' <summary>
    ''' Runs the reconciliation for the match at indF26 once per team, with index 1 filled from the
    ''' local fields and 2 from the visitor fields. The GS fields must be copied first, because
    ''' every branch below reads team_scoreGS and the queries in the called functions filter on
    ''' team_idGS. Nothing is returned; outcomes go to the test log through Grabar_Log_Pruebas and,
    ''' for mismatches, by mail.
    ''' </summary>
    Public Sub Actualizar_Partidos_Carrusel_Goles(ByVal indF26 As Int16)
        Dim ind As Int16
        Dim i As Int16
        Dim iGolesActivos As Int16 = 0
        Dim indGolEliminar As Int16
        Dim indGolModificados As Int16
        Dim iPenCrrL As Int16
        Dim iPenCrrV As Int16
        Dim iPenElvitraL As Int16
        Dim iPenElvitraV As Int16
        Dim bControlGoleadores As Boolean
        Dim msgError As String
        Dim sEnlaceCarrusel As String
        Dim sResultadoElvitra As String
        Dim carrusel_GolesModificados As Int16
        Dim carrusel_Total As Int16
        Dim sTituloError As String

        sTituloError = datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis

        ' sResultadoElvitra, for example '2 - 1', is built from the feed's team_score values and
        ' is the score quoted in the scorer-count warning mail below.
        sEnlaceCarrusel = Trim(CStr(datos_Partido(indF26).ResLoc)) & " - " & Trim(CStr(datos_Partido(indF26).ResVis))
        sResultadoElvitra = Trim(CStr(estr_F26(indF26).game_teams(1).team_score)) & " - " & Trim(CStr(estr_F26(indF26).game_teams(2).team_score))

        ' >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> GUARDAMOS LOS GOLES EN EL STRUCT DE GS
        estr_F26(indF26).game_teams(1).team_scoreGS = datos_Partido(indF26).ResLoc
        ' Copies the datos_Partido score, penalty score and team ids into the GS fields of both
        ' teams. team_scoreGS then drives the Select Case below, and team_idGS is the idEquipo
        ' filter used by the update and delete queries.
        estr_F26(indF26).game_teams(2).team_scoreGS = datos_Partido(indF26).ResVis
        estr_F26(indF26).game_teams(1).team_pen_scoreGS = datos_Partido(indF26).PenLoc
        estr_F26(indF26).game_teams(2).team_pen_scoreGS = datos_Partido(indF26).PenVis
        estr_F26(indF26).game_teams(1).team_idGS = datos_Partido(indF26).idLoc
        estr_F26(indF26).game_teams(2).team_idGS = datos_Partido(indF26).idVis
        ' >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> GUARDAMOS LOS GOLES EN EL STRUCT DE GS

        ' >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> VALIDACIÓN DE LOS GOLEADORES 
        For i = 1 To 2
            ' A difference between team_total and team_score only produces a log line and a
            ' warning mail. The reconciliation below still runs on the same data either way.
            If estr_F26(indF26).game_teams(i).team_total <> estr_F26(indF26).game_teams(i).team_score Then
                Grabar_Log_Pruebas(indF26, vbTab & "NÚMERO DE GOLEADORES = " & Trim(CStr(estr_F26(indF26).game_teams(i).team_total)) & " DISTINTO QUE EL RESULTADO = " & Trim(CStr(estr_F26(indF26).game_teams(i).team_score)))

                msgError = "Partido" & vbTab & " = " & vbTab & sTituloError & "<BR>"
                msgError = msgError & "Resultado" & vbTab & " = " & vbTab & sResultadoElvitra & "<BR>"
                msgError = msgError & "Equipo" & vbTab & " = " & vbTab & estr_F26(indF26).game_teams(i).team_name & "<BR><BR>"

                msgError = msgError & "Goleadores" & vbTab & " = " & vbTab & Trim(CStr(estr_F26(indF26).game_teams(i).team_total)) & "<BR><BR>"

                ' Adds a line saying whether there are more or fewer scorers than goals. The equal
                ' case cannot reach this point because of the enclosing If.
                Select Case estr_F26(indF26).game_teams(i).team_total
                    Case Is > estr_F26(indF26).game_teams(i).team_score
                        msgError = msgError & "El equipo tiene MÁS goleadores que goles en el resultado (fichero F26 de Londres)<BR><BR>"
                    Case Is < estr_F26(indF26).game_teams(i).team_score
                        msgError = msgError & "El equipo tiene MENOS goleadores que goles en el resultado (fichero F26 de Londres)<BR><BR>"
                End Select
                msgError = msgError & "Es posible que el goleador / gol esté grabado al recibir otro xml después de enviar este correo<BR>"
                msgError = msgError & "¡¡ Comprobar este partido y estar pendiente hasta que esté corregido el ERROR !!<BR>"

                Enviar_Correo("[Carrusel elvitra] ERROR en resultado ... " & sTituloError, msgError)
            End If

            ' >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> VALIDACIÓN DE LOS GOLEADORES 

            ' >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> CONTROL DE GOLEADORES
            Select Case estr_F26(indF26).game_teams(i).team_scoreGS
                ' When team_scoreGS equals team_score, existing rows up to that count are
                ' corrected. Because bControlGoles is True, the function also reports how many
                ' active rows it found when there were fewer than expected.
                Case estr_F26(indF26).game_teams(i).team_score
                    Grabar_Log_Pruebas(indF26, vbTab & ">>> COMPRUEBA GOLEADORES GS = OP (" & estr_F26(indF26).game_teams(i).team_name & ")")
                    iGolesActivos = F26_Regrabar_Carrusel_Goles(indF26, i, estr_F26(indF26).game_teams(i).team_scoreGS, ACCION_GOL, True)

                    ' -100 means the row count matched exactly or an error was caught, and -200
                    ' means the table holds more active rows than goals; both leave the table as
                    ' it is. Any other value is the number of rows found, and the loop inserts the
                    ' goals that come after it. Example: team_score 3 with one active row returns
                    ' 1, so goals 2 and 3 are inserted.
                    Select Case iGolesActivos
                        Case -100, -200
                        Case Else
                            For ind = iGolesActivos + 1 To estr_F26(indF26).game_teams(i).team_score
                                ' Goals with goal_typeGS 30 are skipped here, so neither insert
                                ' loop in this method adds shoot-out goals.
                                If estr_F26(indF26).game_teams(i).team_goal(ind).goal_typeGS <> 30 Then
                                    F26_Alta_Carrusel_Goles(indF26, i, ind, ACCION_GOL, estr_F26(indF26).game_teams(i).team_goal(ind))
                                    ' The log line names the scorer, team, part and minute of each
                                    ' inserted goal.
                                    msgError = ">>> (=) GOL DE .... " & estr_F26(indF26).game_teams(i).team_goal(ind).goal_player_name & " (" & estr_F26(indF26).game_teams(i).team_name & ")"
                                    msgError = msgError & " parte: " & Trim(estr_F26(indF26).game_teams(i).team_goal(ind).goal_period) & " minuto: " & Trim(CStr(estr_F26(indF26).game_teams(i).team_goal(ind).goal_time))
                                    Grabar_Log_Pruebas(indF26, vbTab & vbTab & msgError)
                                End If
                            Next
                    End Select

                ' With fewer stored goals than the feed, existing rows are corrected first.
                ' bControlGoles is False, so the returned count is not used, and the goals after
                ' team_scoreGS are inserted afterwards.
                Case Is < estr_F26(indF26).game_teams(i).team_score
                    Grabar_Log_Pruebas(indF26, vbTab & ">>> COMPRUEBA GOLEADORES GS < OP (" & estr_F26(indF26).game_teams(i).team_name & ")")
                    ' Faltan goles por insertar y goles que comprobar y calificar como errores
                    Call F26_Regrabar_Carrusel_Goles(indF26, i, estr_F26(indF26).game_teams(i).team_scoreGS, ACCION_GOL, False)

                    ' The insert range runs up to team_total, the number of scorers, not
                    ' team_score. When team_total is not larger than team_scoreGS nothing is
                    ' inserted. Example: team_scoreGS 1 and team_total 3 insert goals 2 and 3.
                    If estr_F26(indF26).game_teams(i).team_scoreGS + 1 <= estr_F26(indF26).game_teams(i).team_total Then
                        ' >>>>>>>>>>>>>>>> AÑADIR GOLES QUE NO ESTÁN GRABADOS EN EL CARRUSEL
                        For ind = estr_F26(indF26).game_teams(i).team_scoreGS + 1 To estr_F26(indF26).game_teams(i).team_total
                            ' Besides goal_typeGS 30, entries with goal_typeGS 0 are also skipped
                            ' in this branch, whereas the equal-score branch skips only 30.
                            If estr_F26(indF26).game_teams(i).team_goal(ind).goal_typeGS <> 30 AndAlso estr_F26(indF26).game_teams(i).team_goal(ind).goal_typeGS <> 0 Then
                                F26_Alta_Carrusel_Goles(indF26, i, ind, ACCION_GOL, estr_F26(indF26).game_teams(i).team_goal(ind))
                                msgError = ">>> (<) GOL DE .... " & estr_F26(indF26).game_teams(i).team_goal(ind).goal_player_name & " (" & estr_F26(indF26).game_teams(i).team_name & ")"
                                msgError = msgError & " parte: " & Trim(estr_F26(indF26).game_teams(i).team_goal(ind).goal_period) & " minuto: " & Trim(CStr(estr_F26(indF26).game_teams(i).team_goal(ind).goal_time))
                                Grabar_Log_Pruebas(indF26, vbTab & vbTab & msgError)
                            End If
                        Next
                    End If

                ' With more stored goals than the feed, rows past team_score are marked deleted
                ' first. The correction pass that follows filters on idEstado 0, so it only sees
                ' the rows that remain active.
                Case Is > estr_F26(indF26).game_teams(i).team_score

                    Grabar_Log_Pruebas(indF26, vbTab & ">>> COMPRUEBA GOLEADORES GS > OP (" & estr_F26(indF26).game_teams(i).team_name & ")")

                    ' Sobran goles que hay que eliminar
                    Grabar_Log_Pruebas(indF26, vbTab & ">>> BAJA GOLEADORES GS > OP (" & estr_F26(indF26).game_teams(i).team_name & ")")

                    ' iDesdeGol is team_score. For example, with team_score 1 and three active
                    ' rows, rows 2 and 3 get idEstado 999.
                    F26_Eliminar_Carrusel_Goles(indF26, i, estr_F26(indF26).game_teams(i).team_score, ACCION_GOL)

                    ' The remaining rows are paired with goals 1 to team_score and rewritten where
                    ' they differ; the returned value is not used.
                    Call F26_Regrabar_Carrusel_Goles(indF26, i, estr_F26(indF26).game_teams(i).team_score, ACCION_GOL, False)

            End Select

            ' >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> CONTROL DE GOLEADORES

        Next

    End Sub

    ''' <summary>
    ''' Inserts one goal row into Carrusel for array_gol of team indEqu, writes a scorers-log line
    ''' and, for idCompeUnico 199, mails a summary. It returns 0 when the row was written. It
    ''' returns 99 when the team id cannot be resolved, the goal type is not accepted, or an
    ''' exception is caught. indGol is only passed on to F26_Rellenar_Correo for its messages.
    ''' </summary>
    Public Function F26_Alta_Carrusel_Goles(ByVal indF26 As Int16, ByVal indEqu As Int16, ByVal indGol As Int16, ByVal iAccion As Int16, _
                                            ByVal array_gol As t_F26_Goal)
        '*******************************************************************************************
        ' GRABA UN REGISTRO EN LA TABLA Carrusel <<<< UTILIZADO POR EL SERVIDOR
        '*******************************************************************************************
        Dim jug As Integer
        Dim existeCampo As Boolean
        Dim cadAcc As String
        Dim cadMsgError As String
        Dim dorsal As Int16
        Dim sql As String
        Dim iTablaJugada As String
        Dim iAccionCrr As String
        Dim idEquipoExterno As Integer
        Dim idEquipoSql As Integer
        Dim periodo As String
        Dim minuto As String
        Dim equipo As String
        Dim resultado As String
        Dim iMarcador As String

        Dim bDatoValidoCampo As Boolean
        existeCampo = False
        Dim iJugGS As Integer

        iMarcador = ""
        periodo = ""
        minuto = ""
        F26_Alta_Carrusel_Goles = 0
        idEquipoSql = 0
        iTablaJugada = ""

        cadAcc = "Gol"

        Call Sacar_id_Equipo_Elvitra(estr_F26(indF26).game_teams(indEqu).team_id, idEquipoSql)

        ' Sacar_id_Equipo_Elvitra fills idEquipoSql by reference. If it stays 0, nothing is inserted
        ' and an email of type 6 is sent instead.
        If idEquipoSql = 0 Then     ' no tenemos el id del equipo a insertar y no lo puede calcular el proceso automáticamente
            Call F26_Rellenar_Correo("", 6, indF26, indEqu, indGol)
            F26_Alta_Carrusel_Goles = 99
            GoTo Salir_F26_Alta_Carrusel_Goles
        End If


        ' Only goal_typeGS 1, 4, 3 and 30 are written; any other code returns 99 without touching
        ' the table. Example: a goal with goal_typeGS 0 is dropped here.
        Select Case array_gol.goal_typeGS
            Case 1, 4, 3, 30
                ' la acción la grabamos en el carrusel
            Case Else
                F26_Alta_Carrusel_Goles = 99
                GoTo Salir_F26_Alta_Carrusel_Goles
        End Select

        Try

            ' The recordset is opened on Carrusel, filtered on idCarrusel = 0, with a dynamic
            ' cursor and optimistic locking. It is used only to append the new row with AddNew and
            ' write it with Update.
            sql = "SELECT * FROM Carrusel"
            sql = sql & " WHERE idCarrusel = 0"

            rsCrr = New ADODB.Recordset
            rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, _
                      ADODB.LockTypeEnum.adLockOptimistic)

            rsCrr.AddNew()

            ' A single clock reading fills both fields: FechaReal as yyyyMMdd and HoraReal as
            ' HHmmss. For 9:05:07, HoraReal is '090507'.
            Dim ahoraReal As Date = My.Computer.Clock.LocalTime
            rsCrr.Fields("FechaReal").Value = Format(ahoraReal.Year, "0000") & Format(ahoraReal.Month, "00") & Format(ahoraReal.Day, "00")
            rsCrr.Fields("HoraReal").Value = Format(ahoraReal.Hour, "00") & Format(ahoraReal.Minute, "00") & Format(ahoraReal.Second, "00")
            existeCampo = True   ' Si llega a este punto desde la rutina del gestor ya existe el campo

            ' The remaining shared fields are filled by Actualizar_Carrusel_Campos_Comunes from
            ' the open row, the match index and the trimmed goal timestamp, before the
            ' goal-specific fields are set.
            Call Actualizar_Carrusel_Campos_Comunes(rsCrr, indF26, Trim(array_gol.goal_timestamp))

            ' Parte is stored as trimmed text and Minuto as given. These are the same GS values
            ' that F26_Regrabar_Carrusel_Goles later compares against when it looks for changes.
            rsCrr.Fields("Parte").Value = Trim(CStr(array_gol.goal_periodGS))
            rsCrr.Fields("Minuto").Value = array_gol.goal_timeGS

            periodo = Trim(CStr(array_gol.goal_periodGS))
            minuto = Trim(CStr(array_gol.goal_timeGS))

            ' Feed codes 1, 4, 3 and 30 map to the goal, penalty, PP and shoot-out action
            ' constants. The message box in Case Else only appears for Nivel_Usuario 99 or 100
            ' running from drive C:.
            Select Case array_gol.goal_typeGS
                Case 1
                    rsCrr.Fields("idAccion").Value = ACCION_GOL
                Case 4
                    rsCrr.Fields("idAccion").Value = ACCION_GOL_PENALTY
                Case 3
                    rsCrr.Fields("idAccion").Value = ACCION_GOL_PP
                Case 30
                    rsCrr.Fields("idAccion").Value = ACCION_GOL_TANDA_PENALTIS
                Case Else
                    Select Case Nivel_Usuario
                        Case 99, 100
                            If UCase(Unidad_Servidor) = "C:" Then
                                MsgBox("sin código de acción")
                            End If
                    End Select
            End Select

            rsCrr.Fields("Dorsal").Value = 0

            ' jug, resultado and dorsal are reset before the lookup, so when it finds nothing jug
            ' stays 0 and the feed's player name is stored instead.
            jug = 0
            resultado = ""
            dorsal = 0

            Call Sacar_id_Jugador_Elvitra(array_gol.goal_player_id, jug, resultado, dorsal)
            If jug = 0 Then
                resultado = array_gol.goal_player_name
            End If

            ' A negative player id is still written to the row. The message box only shows for
            ' Nivel_Usuario 99 or 100 on drive C:.
            If jug < 0 Then
                Select Case Nivel_Usuario
                    Case 99, 100
                        If UCase(Unidad_Servidor) = "C:" Then
                            MsgBox("con nid negativo")
                        End If
                End Select
            End If

            rsCrr.Fields("idJugador").Value = jug
            rsCrr.Fields("nbJugador").Value = resultado
            rsCrr.Fields("Dorsal").Value = Trim(CStr(dorsal))

            ' equipo
            rsCrr.Fields("idEquipo").Value = idEquipoSql

            ' ya lo tengo
            idEquipoExterno = rsCrr.Fields("idEquipo").Value

            ' iTablaJugada records whether the team is the local ('L') or visitor ('V') side. If
            ' idEquipoSql matches neither id it stays empty, and both messages below leave out the
            ' team part.
            Select Case idEquipoSql
                Case datos_Partido(indF26).idLoc
                    iTablaJugada = "L"
                Case datos_Partido(indF26).idVis
                    iTablaJugada = "V"
            End Select

            ' The feed ids are kept alongside the internal ids. F26_Regrabar_Carrusel_Goles
            ' compares idJugadorElvitra with the feed to detect a change of scorer.
            rsCrr.Fields("idEquipoElvitra").Value = estr_F26(indF26).game_teams(indEqu).team_id
            rsCrr.Fields("idJugadorElvitra").Value = array_gol.goal_player_id

            ' The format is yyyyMMdd-HHmmss-ELVITRA-F26-, then the user id and the machine.
            rsCrr.Fields("UsrAlta").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                                            Format(My.Computer.Clock.LocalTime.Month, "00") & _
                                            Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                                            Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                            Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                            Format(My.Computer.Clock.LocalTime.Second, "00") & "-ELVITRA-F26-" & _
                                            Nid_Usuario & "-" & Maquina

            ' The row is written and the recordset released before any mail or log work. An
            ' exception raised in those later steps leaves the insert in place but is still caught
            ' below, and the result becomes 99.
            rsCrr.Update()
            rsCrr.Close()
            rsCrr = Nothing

            ' Marcar_Ficheros_Xml receives code 1 after an insert. F26_Regrabar_Carrusel_Goles
            ' passes 1002 and 1003 for modifications.
            Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1, 0, False)


            iMarcador = datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis
            ' The bracketed score is the feed's team_score for both sides, for example 'A - B  [2
            ' - 1]'.
            cadMsgError = "Partido" & vbTab & " = " & vbTab & iMarcador & "  [" & Trim(CStr(estr_F26(indF26).game_teams(1).team_score)) & " - " & Trim(CStr(estr_F26(indF26).game_teams(2).team_score)) & "]<BR>"
            cadMsgError = cadMsgError & "GOL" & vbTab & " = " & vbTab & resultado

            ' The (p) and (pp) marks come from the text code goal_type (PENG, OWNG), not from
            ' goal_typeGS.
            Select Case array_gol.goal_type
                Case "PENG"
                    cadMsgError = cadMsgError & " (p)"
                Case "OWNG"
                    cadMsgError = cadMsgError & " (pp)"
            End Select

            cadMsgError = cadMsgError & "<BR>"

            Select Case iTablaJugada
                Case "L"
                    cadMsgError = cadMsgError & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbLoc & "<BR>"
                Case "V"
                    cadMsgError = cadMsgError & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbVis & "<BR>"
            End Select

            cadMsgError = cadMsgError & "Parte" & vbTab & " = " & vbTab & periodo & "<BR>"
            cadMsgError = cadMsgError & "Minuto" & vbTab & " = " & vbTab & minuto & "<BR><BR>"

            ' The mail goes out only for idCompeUnico 199. It appends the goal list and the
            ' red-card list read back from Carrusel, which already include the row just written.
            If datos_Partido(indF26).idCompeUnico = 199 Then
                cadMsgError = cadMsgError & F26_Carrusel_Sacar_Goleadores_Partido("G", indF26)
                cadMsgError = cadMsgError & F26_Carrusel_Sacar_Goleadores_Partido("T", indF26)
                Enviar_Correo("[Carrusel elvitra] GOL  ........  " & iMarcador, cadMsgError)
            End If


            ' A one-line record is written to the scorers log for every insert, whatever the
            ' competition, for example '-ALTA-GOL-A - B [ X (p) (A) ]'.
            cadMsgError = ""
            cadMsgError = "-ALTA-GOL-"


            cadMsgError = cadMsgError & datos_Partido(indF26).nbLoc & " - "
            cadMsgError = cadMsgError & datos_Partido(indF26).nbVis


            cadMsgError = cadMsgError & " [ " & resultado

            Select Case array_gol.goal_type
                Case "PENG"
                    cadMsgError = cadMsgError & " (p)"
                Case "OWNG"
                    cadMsgError = cadMsgError & " (pp)"
            End Select

            Select Case iTablaJugada
                Case "L"
                    cadMsgError = cadMsgError & " (" & datos_Partido(indF26).nbLoc & ")"
                Case "V"
                    cadMsgError = cadMsgError & " (" & datos_Partido(indF26).nbVis & ")"
            End Select
            cadMsgError = cadMsgError & " ]"

            Call Grabar_Log_Goleadores(cadMsgError)

        Catch ex As Exception

            ' Cerrar_Recordset releases the shared rsCrr, the error is reported through mail type
            ' 101 and the function returns 99.
            Call Cerrar_Recordset(rsCrr)
            Call F26_Rellenar_Correo(" ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString, 101, indF26, indEqu, indGol)
            F26_Alta_Carrusel_Goles = 99

        End Try

Salir_F26_Alta_Carrusel_Goles:

        Exit Function

    End Function

    ''' <summary>
    ''' Builds an HTML-style fragment listing the Carrusel rows of the match, selected by idCompe
    ''' and idCal: goals for sTipo 'G' or red cards for 'T'. Rows are ordered by Parte, Minuto,
    ''' Segundo and idAccion. It uses its own local rsCrr, so callers can run it while the shared
    ''' rsCrr is still open, but it writes its query into the shared sql variable. With no matching
    ''' rows it returns an empty string with no header.
    ''' </summary>
    Public Function F26_Carrusel_Sacar_Goleadores_Partido(ByVal sTipo As String, ByVal indF26 As Int32) As String
        Dim sGoleadores As String = ""
        Dim sEquipo As String = ""
        Dim ilocGol As Int16 = 0
        Dim ivisGol As Int16 = 0
        Dim idEstado As Int16 = 0
        Dim rsCrr As ADODB.Recordset

        ' recuperar los goles o las tarjetas rojas
        sql = "SELECT * FROM Carrusel "
        sql = sql & " WHERE idCompe = " & Trim(datos_Partido(indF26).idCompe)
        sql = sql & "   AND idCal    = " & Trim(datos_Partido(indF26).idCal)

        ' Any sTipo other than G or T adds no action filter, so every action of the match would be
        ' listed.
        Select Case sTipo
            Case "G"
                sql = sql & "   AND idAccion IN (" & Trim(ACCION_GOL) & "," & Trim(ACCION_GOL_PENALTY) & "," & Trim(ACCION_GOL_PP) & ")"
            Case "T"
                sql = sql & "   AND idAccion IN (" & Trim(ACCION_TARJETA_ROJA) & ")"
        End Select

        sql = sql & " ORDER BY Parte, Minuto, Segundo, idAccion"

        rsCrr = New ADODB.Recordset

        rsCrr.Open(sql, bdMySQL)
        While Not rsCrr.EOF

            ' The header is added on the first row only, which is why an empty result has no
            ' header at all.
            If Trim(sGoleadores) = "" Then
                Select Case sTipo
                    Case "G"
                        sGoleadores = "GOLEADORES:<BR>"
                    Case "T"
                        sGoleadores = "<BR>TARJETAS ROJAS:<BR>"
                End Select
            End If

            Select Case rsCrr.Fields("idEquipo").Value
                Case datos_Partido(indF26).idLoc
                    sEquipo = datos_Partido(indF26).nbLoc
                Case datos_Partido(indF26).idVis
                    sEquipo = datos_Partido(indF26).nbVis
            End Select

            ' si el gol no está borrado lo contabilizo 
            If rsCrr.Fields("idAccion").Value = ACCION_GOL OrElse _
               rsCrr.Fields("idAccion").Value = ACCION_GOL_PENALTY OrElse _
               rsCrr.Fields("idAccion").Value = ACCION_GOL_PP Then
                ' Rows with idEstado 999 are listed but not counted, so the running score only
                ' advances on active goals. Example: a local goal, a deleted visitor goal and
                ' another local goal give [1 - 0], [1 - 0] (BORRADO), [2 - 0].
                If rsCrr.Fields("idEstado").Value <> 999 Then
                    Select Case rsCrr.Fields("idEquipo").Value
                        Case datos_Partido(indF26).idLoc
                            ilocGol = ilocGol + 1
                        Case datos_Partido(indF26).idVis
                            ivisGol = ivisGol + 1
                    End Select
                End If
            End If

            Select Case sTipo
                Case "G"
                    ' Each goal line shows the running score, the part in brackets and the minute
                    ' padded to two digits. For example, minute 5 prints as 05'.
                    sGoleadores = sGoleadores & "[" & Trim(CStr(ilocGol)) & " - " & Trim(CStr(ivisGol)) & "] " & Space(1)
                    sGoleadores = sGoleadores & " (" & Trim(CStr(rsCrr.Fields("Parte").Value)) & ")" & Space(2) & String.Format("{0:00}", rsCrr.Fields("Minuto").Value) & "' "
                    sGoleadores = sGoleadores & sEquipo & "." & Space(2)
                    sGoleadores = sGoleadores & Trim(CStr(rsCrr.Fields("nbJugador").Value))

                    ' poner (p) e (pp)
                    Select Case rsCrr.Fields("idAccion").Value
                        ' These literal codes append the marks: 4 adds (p), 3 adds (pp) and 1 adds
                        ' nothing.
                        Case 1
                            ' normal, no se pone nada
                        Case 4
                            sGoleadores = sGoleadores & " (p)"
                        Case 3
                            sGoleadores = sGoleadores & " (pp)"
                    End Select

                Case "T"    ' las rojas en l omismo
                    ' Red-card lines use the same part, minute, team and player layout, but with
                    ' no running score.
                    sGoleadores = sGoleadores & " (" & Trim(CStr(rsCrr.Fields("Parte").Value)) & ")" & Space(2) & String.Format("{0:00}", rsCrr.Fields("Minuto").Value) & "'  "
                    sGoleadores = sGoleadores & sEquipo & "." & Space(2)
                    sGoleadores = sGoleadores & Trim(CStr(rsCrr.Fields("nbJugador").Value))

            End Select

            ' A deleted row is tagged BORRADO in the goal list or BORRADA in the card list.
            Select Case rsCrr.Fields("idEstado").Value
                Case 999
                    Select Case sTipo
                        Case "G"
                            sGoleadores = sGoleadores & "  (BORRADO)"
                        Case "T"
                            sGoleadores = sGoleadores & "  (BORRADA)"
                    End Select
            End Select

            sGoleadores = sGoleadores & "<BR>"
            rsCrr.MoveNext()
        End While
        rsCrr.Close()

        rsCrr = Nothing
        F26_Carrusel_Sacar_Goleadores_Partido = sGoleadores

    End Function


    ''' <summary>
    ''' Walks the active rows of one team's goals, or its shoot-out goals when iAccion is
    ''' ACCION_GOL_TANDA_PENALTIS, pairing the nth row with the feed's team_goal(n). On a mismatch
    ''' it overwrites Parte, Minuto and idAccion, and the player if that changed. Rows beyond
    ''' iHastaGol are counted but left unchanged. It returns -200 when such extra rows exist. It
    ''' returns the number of rows found when bControlGoles is True and there are fewer than
    ''' iHastaGol, and -100 otherwise.
    ''' </summary>
    Public Function F26_Regrabar_Carrusel_Goles(ByVal indF26 As Int16, ByVal indEqu As Integer, ByVal iHastaGol As Int16, ByVal iAccion As Int16, _
                                            ByVal bControlGoles As Boolean) As Int16

        Dim existeCarrusel As Boolean

        Dim iCont2 As Int16
        Dim golesAntes As String
        Dim golesAhora As String
        Dim iCodigoAccion As Int16
        Dim rojaPeriodo As String
        Dim rojaMinuto As String
        Dim rojaEquipo As String
        Dim idEquipo As Integer
        Dim jugCrr As String
        Dim jugElvitra As String
        Dim cadMsgError As String
        Dim iGolesActivos As Int16
        Dim sEquipo As String
        Dim jug As Integer
        Dim dorsal As Int16
        Dim cadena As String
        Dim bJugadorCambiado As Boolean

        jugCrr = ""
        cadMsgError = ""
        iGolesActivos = -100


        Try

            sql = "SELECT * FROM Carrusel"
            sql = sql & " WHERE idCompe  = " & Trim(datos_Partido(indF26).idCompe)
            sql = sql & "   AND idCal    = " & Trim(datos_Partido(indF26).idCal)
            ' Rows are selected by team_idGS, which Actualizar_Partidos_Carrusel_Goles copies from
            ' datos_Partido, so that copy has to happen before this call.
            sql = sql & "   AND idEquipo = " & Trim(estr_F26(indF26).game_teams(indEqu).team_idGS)


            Select Case iAccion
                Case ACCION_GOL
                    sql = sql & "   AND idAccion IN (" & Trim(ACCION_GOL) & "," & Trim(ACCION_GOL_PENALTY) & "," & Trim(ACCION_GOL_PP) & ")"
                Case ACCION_GOL_TANDA_PENALTIS  ' SÓLO CUANDO MODIFICO JUGADOR
                    sql = sql & "   AND idAccion IN (" & Trim(ACCION_GOL_TANDA_PENALTIS) & ")"
            End Select

            ' Only rows with idEstado 0 take part, so rows marked 999 by
            ' F26_Eliminar_Carrusel_Goles are ignored. The ordering is what pairs rows with feed
            ' goals, so team_goal is expected in the same chronological order.
            sql = sql & " AND idEstado = 0"
            sql = sql & " ORDER BY Parte, Minuto, Segundo, idAccion"


            rsCrr = New ADODB.Recordset
            rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, _
                      ADODB.LockTypeEnum.adLockOptimistic)

            iCont2 = 0

            Dim bDatoValidoCampo As Boolean

            While Not rsCrr.EOF

                iCont2 = iCont2 + 1
                ' Example: iHastaGol 2 with three active rows. Rows 1 and 2 are compared with
                ' goals 1 and 2, while row 3 sets -200 and is not modified.
                If iCont2 > iHastaGol Then
                    iGolesActivos = -200
                    Grabar_Log_Pruebas(indF26, vbTab & "!!!! EL CARRUSEL TIENE MAS GOLES QUE EL XML !!!!")
                Else
                    bDatoValidoCampo = True

                    ' bDatoValidoCampo ends True when the row must be rewritten. It turns False
                    ' only if Parte, Minuto, idJugadorElvitra and idAccion all equal the feed
                    ' values, compared as trimmed text.
                    If Trim(rsCrr.Fields("Parte").Value) = Trim(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_periodGS) Then
                        If Trim(rsCrr.Fields("Minuto").Value) = Trim(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_timeGS) Then
                            If Trim(rsCrr.Fields("idJugadorElvitra").Value) = Trim(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id) Then
                                If Trim(rsCrr.Fields("idAccion").Value) = Trim(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_typeGS) Then
                                    bDatoValidoCampo = False
                                End If
                            End If
                        End If
                    End If

                    If bDatoValidoCampo = True Then
                        ' A feed goal with player id 0 never overwrites the row, even when its
                        ' part, minute or action differ.
                        Select Case estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id
                            Case 0
                                bDatoValidoCampo = False
                            Case Else

                        End Select
                    End If

                    ' en cualquier caso comprobamos si ha cambiado de equipo y miramos qué hay que hacer
                    If bDatoValidoCampo = True Then

                        bJugadorCambiado = False
                        cadena = " Gol número " & Trim(CStr(iCont2)) & " equipo " & Trim(estr_F26(indF26).game_teams(indEqu).team_name)
                        cadena = cadena & " parte [" & Trim(rsCrr.Fields("Parte").Value)
                        cadena = cadena & " por " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_periodGS)) & "]"
                        cadena = cadena & " minuto [" & Trim(rsCrr.Fields("Minuto").Value)
                        cadena = cadena & " por " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_timeGS)) & "]"
                        cadena = cadena & " codAcc [" & Trim(rsCrr.Fields("idAccion").Value)
                        cadena = cadena & " por " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_typeGS)) & "]"
                        cadena = cadena & " NidJug [" & Trim(rsCrr.Fields("idJugadorElvitra").Value)
                        cadena = cadena & " por " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id)) & "]"

                        Grabar_Log_Pruebas(indF26, vbTab & ">>> MODIFICA GOLEADORES >> " & cadena)

                        cadMsgError = datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis
                        jugCrr = rsCrr.Fields("nbJugador").Value
                        ' The old player name and time are saved before the fields are
                        ' overwritten, so the change mail can show both the before and after
                        ' values.
                        golesAntes = Trim(rsCrr.Fields("Parte").Value) & "ª parte  minuto " & Trim(rsCrr.Fields("Minuto").Value)

                        ' On any mismatch, part, minute and action are refreshed from the feed.
                        ' The player fields change only when idJugadorElvitra differs.
                        rsCrr.Fields("Parte").Value = Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_periodGS))
                        rsCrr.Fields("Minuto").Value = estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_timeGS

                        rsCrr.Fields("idAccion").Value = estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_typeGS

                        If Trim(rsCrr.Fields("idJugadorElvitra").Value) <> Trim(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id) Then
                            Grabar_Log_Pruebas(indF26, vbTab & ">>> MODIFICA GOLEADORES. JUGADOR A CAMBIADO " & _
                                                Trim(rsCrr.Fields("idJugadorElvitra").Value) & " << por  >> " & _
                                                Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id)))


                            jug = 0
                            jugElvitra = ""
                            dorsal = 0
                            ' This is the same lookup as in F26_Alta_Carrusel_Goles. jug 0 falls
                            ' back to the feed name, and a negative id is still written, with a
                            ' message box only for Nivel_Usuario 99 or 100 on drive C:.
                            Call Sacar_id_Jugador_Elvitra(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id, jug, jugElvitra, dorsal)
                            If jug = 0 Then
                                jugElvitra = estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_name
                            End If

                            If jug < 0 Then
                                Select Case Nivel_Usuario
                                    Case 99, 100
                                        If UCase(Unidad_Servidor) = "C:" Then
                                            MsgBox("NID NEGATICO")
                                        End If
                                End Select
                            End If

                            rsCrr.Fields("Dorsal").Value = 0
                            rsCrr.Fields("idJugador").Value = jug
                            rsCrr.Fields("nbJugador").Value = jugElvitra
                            rsCrr.Fields("Dorsal").Value = Trim(CStr(dorsal))

                            rsCrr.Fields("idJugadorElvitra").Value = Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_goal(iCont2).goal_player_id))

                            ' Code 1002 is sent only for a change of scorer, while 1003 below is
                            ' sent for every rewritten row.
                            Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1002, 0, False)


                            cadena = "Partido" & vbTab & " = " & vbTab & cadMsgError & "<BR>"
                            cadena = cadena & "GOL ANTERIOR" & vbTab & " = " & vbTab & jugCrr & vbTab & golesAntes & "<BR>"

                            golesAhora = Trim(CStr(rsCrr.Fields("Parte").Value)) & "ª parte  minuto " & Trim(CStr(rsCrr.Fields("Minuto").Value))

                            cadena = cadena & "GOL NUEVO" & vbTab & " = " & vbTab & jugElvitra & vbTab & golesAhora & "<BR>"

                            ' poner el equipo
                            Select Case rsCrr.Fields("idEquipo").Value
                                Case datos_Partido(indF26).idLoc
                                    cadena = cadena & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbLoc
                                Case datos_Partido(indF26).idVis
                                    cadena = cadena & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbVis
                            End Select

                            bJugadorCambiado = True

                        End If

                        ' UsrBaja is also stamped on every modified row, not only on deleted ones.
                        ' The "-ELVITRA-MODIF-F26-" tag tells the two apart from "-ELVITRA-BAJA-F26-".
                        rsCrr.Fields("UsrBaja").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                                                        Format(My.Computer.Clock.LocalTime.Month, "00") & _
                                                        Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                                                        Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                                        Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                                        Format(My.Computer.Clock.LocalTime.Second, "00") & "-ELVITRA-MODIF-F26-" & _
                                                        Nid_Usuario & "-" & Maquina

                        ' Update writes the row before the summaries are built, so a mail reads
                        ' back the new scorer.
                        rsCrr.Update()

                        ' sacar los goleadores del partido...
                        If bJugadorCambiado AndAlso datos_Partido(indF26).idCompeUnico = 199 Then
                            cadena = cadena & F26_Carrusel_Sacar_Goleadores_Partido("G", indF26)
                            cadena = cadena & F26_Carrusel_Sacar_Goleadores_Partido("T", indF26)
                            Enviar_Correo("[Carrusel elvitra] MODIFICACIÓN GOL  ........  " & cadMsgError, cadena)
                        End If

                        Call Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1003, 0, False)

                    End If

                End If


                rsCrr.MoveNext()

            End While

            ' Example: iHastaGol 3 with two active rows returns 2 when bControlGoles is True. With
            ' False, -100 is kept instead. When the row count equals iHastaGol, -100 is also
            ' returned.
            If bControlGoles = True AndAlso iCont2 < iHastaGol Then
                ' están saltando goles que alguien anula y crean de nuevo. En este caso, cuando  se termina el bucle
                ' CARGAR LOS QUE LE FALTAN
                iGolesActivos = iCont2
                Grabar_Log_Pruebas(indF26, vbTab & "!!!! EL CARRUSEL TIENE MENOS GOLES QUE EL XML !!!!")
            End If


            rsCrr.Close()
            rsCrr = Nothing

        Catch ex As Exception

            ' The recordset is closed and the error is mailed along with the query text. A failure
            ' while sending that mail is swallowed, so the function still returns its current
            ' value.
            Call Cerrar_Recordset(rsCrr)

            Try

                cadena = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                cadena = cadena & "sql=" & Trim(sql) & "<BR>"
                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A F26_Regrabar_Carrusel_Goles", cadena)

            Catch exCorreo As Exception

            End Try

        End Try

        F26_Regrabar_Carrusel_Goles = iGolesActivos

    End Function

    ''' <summary>
    ''' Marks every active goal row of the team after the first iDesdeGol as deleted, setting
    ''' idEstado 999 and stamping UsrBaja with -ELVITRA-BAJA-F26-. Rows stay in the table, so the
    ''' goal lists still show them as BORRADO. The result starts as True and is set to False in the
    ''' error path after the error mail is sent.
    ''' </summary>
    Public Function F26_Eliminar_Carrusel_Goles(ByVal indF26 As Int16, ByVal indEqu As Integer, ByVal iDesdeGol As Int16, ByVal iAccion As Int16) As Boolean

        Dim existeCarrusel As Boolean

        Dim jugCrr As String
        Dim cadMensaje As String
        Dim golesAntes As String
        Dim cadena As String
        Dim cont As Int16

        cont = 0
        jugCrr = ""
        cadMensaje = ""
        F26_Eliminar_Carrusel_Goles = True

        Try

            sql = "SELECT * FROM Carrusel"
            sql = sql & " WHERE idCompe  = " & Trim(datos_Partido(indF26).idCompe)
            sql = sql & "   AND idCal    = " & Trim(datos_Partido(indF26).idCal)
            sql = sql & "   AND idEquipo = " & Trim(estr_F26(indF26).game_teams(indEqu).team_idGS)

            Select Case iAccion
                Case ACCION_GOL
                    sql = sql & "   AND idAccion IN (" & Trim(ACCION_GOL) & "," & Trim(ACCION_GOL_PENALTY) & "," & Trim(ACCION_GOL_PP) & ")"
                Case ACCION_GOL_TANDA_PENALTIS  ' SÓLO CUANDO MODIFICO JUGADOR
                    sql = sql & "   AND idAccion IN (" & Trim(ACCION_GOL_TANDA_PENALTIS) & ")"
            End Select

            sql = sql & " AND idEstado = 0"
            ' Ties at the same Parte, Minuto and Segundo are ordered here by idCarrusel, while
            ' F26_Regrabar_Carrusel_Goles orders them by idAccion.
            sql = sql & " ORDER BY Parte, Minuto, Segundo, idCarrusel"

            rsCrr = New ADODB.Recordset

            rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, _
                      ADODB.LockTypeEnum.adLockOptimistic)


            While Not rsCrr.EOF

                cont = cont + 1
                ' Example: iDesdeGol 2 with four active rows marks rows 3 and 4. With iDesdeGol 0,
                ' every active row is marked.
                If cont > iDesdeGol Then
                    rsCrr.Fields("idEstado").Value = 999

                    rsCrr.Fields("UsrBaja").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                                                    Format(My.Computer.Clock.LocalTime.Month, "00") & _
                                                    Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                                                    Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                                    Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                                    Format(My.Computer.Clock.LocalTime.Second, "00") & "-ELVITRA-BAJA-F26-" & _
                                                    Nid_Usuario & "-" & Maquina

                    ' Each row is written as soon as it is marked. For idCompeUnico 199, one mail
                    ' is then sent per deleted row, with the match summaries appended.
                    rsCrr.Update()

                    cadMensaje = datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis
                    jugCrr = rsCrr.Fields("nbJugador").Value
                    golesAntes = Trim(rsCrr.Fields("Parte").Value) & "ª parte  minuto " & Trim(rsCrr.Fields("Minuto").Value)

                    cadena = "Partido" & vbTab & " = " & vbTab & cadMensaje & "<BR>"
                    cadena = cadena & "GOL ELIMINADO" & vbTab & " = " & vbTab & jugCrr & vbTab & golesAntes & "<BR>"


                    ' poner el equipo
                    Select Case rsCrr.Fields("idEquipo").Value
                        Case datos_Partido(indF26).idLoc
                            cadena = cadena & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbLoc
                        Case datos_Partido(indF26).idVis
                            cadena = cadena & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbVis
                    End Select
                    cadena = cadena & "<BR>"

                    ' sacar los goleadores del partido...
                    If datos_Partido(indF26).idCompeUnico = 199 Then
                        cadena = cadena & F26_Carrusel_Sacar_Goleadores_Partido("G", indF26)
                        cadena = cadena & F26_Carrusel_Sacar_Goleadores_Partido("T", indF26)
                        Enviar_Correo("[Carrusel elvitra] BAJA GOL  ........  " & cadMensaje, cadena)
                    End If
                End If

                rsCrr.MoveNext()

            End While

            rsCrr.Close()
            rsCrr = Nothing

        Catch ex As Exception
            ' The recordset is released and the error mailed with the query text before the result
            ' is set to False.
            Call Cerrar_Recordset(rsCrr)
            Try
                cadena = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                cadena = cadena & "sql=" & Trim(sql) & "<BR>"
                Call Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A F26_Eliminar_Carrusel_Goles", cadena)
                F26_Eliminar_Carrusel_Goles = False
            Catch exCorreo As Exception

            End Try
        End Try

    End Function

End Module

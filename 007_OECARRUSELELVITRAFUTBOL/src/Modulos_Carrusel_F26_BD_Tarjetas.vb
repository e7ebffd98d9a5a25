''' <summary>
''' Keeps the Carrusel table's red-card rows for one match in step with the red cards held in
''' estr_F26. For each of the two teams, every stored red-card row is first set to idEstado 999;
''' then each card in the feed either restores its matching row to idEstado 0 or is inserted as a
''' new row through F26_Alta_Carrusel_Tarjeta. The count of rows that were active before is compared
''' with the count restored, and a drop flags the competition's XML files (code 1005) for
''' rebuilding. The methods share the module-level sql and rsCrr variables and overwrite them, so
''' they must run one after another, never interleaved.
''' </summary>
Module Modulos_Carrusel_F26_BD_Tarjetas
    ''' <summary>
    ''' indF26 selects the match slot and is used to index both datos_Partido and estr_F26, so the
    ''' two arrays must describe the same match at that index.
    ''' </summary>
    Public Sub Actualizar_Partidos_Carrusel_Tarjetas_Rojas(ByVal indF26 As Short)
        Dim anterior As Short
        Dim actual As Short
        Dim Tarjeta_Roja As Short
        Dim Partido As String

        Partido = datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis

        Tarjeta_Roja = 1

        ' Despite its name, Tarjeta_Roja is the team index into game_teams, taking the values 1
        ' and 2 only.
        Do While Tarjeta_Roja <= 2
            Grabar_Log_Pruebas(indF26, vbTab & ">>> COMPRUEBA TARJETAS ROJAS (" & estr_F26(indF26).game_teams(Tarjeta_Roja).team_name & ")")

            '----------------------------------------
            'ANULO TODOS LAS TARJETAS DE CARRUSEL
            '----------------------------------------
            anterior = F26_Carrusel_Tarjetas_Anular(indF26, Tarjeta_Roja)
            ' anterior is the number of red-card rows that were active (idEstado 0) for this team
            ' before they were all set to 999.
            Grabar_Log_Pruebas(indF26, vbTab & vbTab & " CAMBIO DE ESTADO TODAS LAS TARJETAS ROJAS >>> " & Trim(CStr(anterior)) & " TARJERAS ANULADAS")

            '----------------------------------------
            'ACTUALIZO LAS TARJETAS DE CARRUSEL
            '----------------------------------------

            actual = 0

            ' With no red cards in the feed, actual stays 0, so every previously active row stays
            ' at 999; for example anterior 2 and team_red_card 0 gives 0 < 2 and the XML mark
            ' below.
            If estr_F26(indF26).game_teams(Tarjeta_Roja).team_red_card > 0 Then

                actual = F26_Carrusel_Tarjetas_Actualizar(indF26, Tarjeta_Roja)

            End If

            ' Only a decrease triggers the mark here, because inserted cards are not counted in
            ' actual; an insertion calls Marcar_Ficheros_Xml itself. For example, one stored card
            ' plus one new card gives anterior 1 and actual 1, so no mark here, but the insert has
            ' already marked.
            If actual < anterior Then
                Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1005, 0, False)
                Grabar_Log_Pruebas(indF26, vbTab & vbTab & " ACTUALIZADAS LAS TARJETAS ROJAS >>> Antes = " & Trim(CStr(anterior)) & " Ahora = " & Trim(CStr(actual)))
            End If

            Tarjeta_Roja = Tarjeta_Roja + 1

        Loop

    End Sub
    ''' <summary>
    ''' Returns how many red-card rows for this team and fixture were active before the call. It
    ''' then sets all of them to 999, whatever their state, so F26_Carrusel_Tarjetas_Actualizar can
    ''' reactivate only the ones the feed still reports.
    ''' </summary>
    Public Function F26_Carrusel_Tarjetas_Anular(ByVal indF26 As Short, ByVal indEqu As Integer) As Short
        Dim DeVariosAcontando_Actualmente_En_BD As Short
        Dim DeVariosAcontando_Historicamente_En_BD As Short

        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCompe  = " & Trim(datos_Partido(indF26).idCompe)
        sql = sql & "   AND idCal    = " & Trim(datos_Partido(indF26).idCal)
        sql = sql & "   AND idEquipo = " & Trim(estr_F26(indF26).game_teams(indEqu).team_idGS)
        sql = sql & "   AND idAccion = " & Trim(CStr(ACCION_TARJETA_ROJA))
        sql = sql & "   AND idEstado = 0"

        rsCrr = New ADODB.Recordset

        rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        DeVariosAcontando_Actualmente_En_BD = 0

        ' Rows are counted by walking the recordset; nothing else is read from them.
        Do While Not rsCrr.EOF

            DeVariosAcontando_Actualmente_En_BD = DeVariosAcontando_Actualmente_En_BD + 1

            rsCrr.MoveNext()

        Loop

        rsCrr.Close()
        rsCrr = Nothing

        DeVariosAcontando_Historicamente_En_BD = DeVariosAcontando_Actualmente_En_BD

        ' This UPDATE has no idEstado condition, so rows that were already at 999 are rewritten as
        ' well. That leaves every red-card row for the team inactive.
        sql = "UPDATE Carrusel"
        sql = sql & " SET idEstado = 999"
        sql = sql & " WHERE idCompe  = " & Trim(datos_Partido(indF26).idCompe)
        sql = sql & "   AND idCal    = " & Trim(datos_Partido(indF26).idCal)
        sql = sql & "   AND idEquipo = " & Trim(estr_F26(indF26).game_teams(indEqu).team_idGS)
        sql = sql & "   AND idAccion = " & Trim(CStr(ACCION_TARJETA_ROJA))

        bdMySQL.Execute(sql)

        F26_Carrusel_Tarjetas_Anular = DeVariosAcontando_Historicamente_En_BD

    End Function
    ''' <summary>
    ''' Returns the number of existing rows it reactivated; cards that had to be inserted are not
    ''' included. The counter starts at the Short default of 0.
    ''' </summary>
    Public Function F26_Carrusel_Tarjetas_Actualizar(ByVal indF26 As Short, ByVal indEqu As Integer) As Short

        Dim rscrrEstado As ADODB.Recordset

        Dim DeVariosAcontando_Historicamente_En_BD As Short
        Dim indTar As Short

        Dim Texto As String

        ' The loop runs from 0 to team_red_card inclusive, so team_red_card + 1 slots are
        ' examined; for example team_red_card 1 checks slots 0 and 1. Slots whose card_player_id
        ' is 0 or less are skipped.
        For indTar = 0 To estr_F26(indF26).game_teams(indEqu).team_red_card

            ' A stored card is identified by fixture, team, action, GS period, GS minute and the
            ' feed player id. These are the same values F26_Alta_Carrusel_Tarjeta writes, so a
            ' card inserted once is found on later passes.
            If estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_player_id > 0 Then

                sql = "SELECT * FROM Carrusel"
                sql = sql & " WHERE idCompe       = " & Trim(datos_Partido(indF26).idCompe)
                sql = sql & "   AND idCal         = " & Trim(datos_Partido(indF26).idCal)
                sql = sql & "   AND idEquipo      = " & Trim(estr_F26(indF26).game_teams(indEqu).team_idGS)
                sql = sql & "   AND idAccion      = " & Trim(CStr(ACCION_TARJETA_ROJA))
                sql = sql & "   AND Parte         = " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_periodGS))
                sql = sql & "   AND Minuto        = " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_timeGS))
                sql = sql & "   AND idJugadorElvitra = " & Trim(estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_player_id)

                rscrrEstado = New ADODB.Recordset

                rscrrEstado.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' No matching row means the card is new, and it is inserted rather than
                ' reactivated.
                If rscrrEstado.EOF = True Then
                    F26_Alta_Carrusel_Tarjeta(indF26, indEqu, indTar, ACCION_TARJETA_ROJA, estr_F26(indF26).game_teams(indEqu).team_cards(indTar))

                    Texto = ">>> (+) TARJETA ROJA DE .... " & estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_player_name & " (" & estr_F26(indF26).game_teams(indEqu).team_name & ")"
                    Texto = Texto & " parte: " & Trim(estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_period)
                    Texto = Texto & " minuto: " & Trim(CStr(estr_F26(indF26).game_teams(indEqu).team_cards(indTar).card_time))

                    Grabar_Log_Pruebas(indF26, vbTab & vbTab & Texto)

                Else

                    DeVariosAcontando_Historicamente_En_BD = DeVariosAcontando_Historicamente_En_BD + 1

                    'ACTUALIZO LOS HECHOS ANULADOS
                    rscrrEstado.Fields("idEstado").Value = 0

                    ' Writing idEstado 0 through the optimistic dynamic cursor undoes the 999 set
                    ' by F26_Carrusel_Tarjetas_Anular for this single row.
                    rscrrEstado.Update()

                End If

                rscrrEstado.Close()
                rscrrEstado = Nothing


            End If

        Next

        F26_Carrusel_Tarjetas_Actualizar = DeVariosAcontando_Historicamente_En_BD

    End Function

    ''' <summary>
    ''' Inserts one Carrusel row for a red card and returns 0 on success. It returns 99 when the
    ''' team has no database id, when the card is not type 2, or when an exception occurs. On
    ''' success it also flags the XML files, may send a mail, and writes the scorers log.
    ''' </summary>
    Public Function F26_Alta_Carrusel_Tarjeta(ByVal indF26 As Short, ByVal indEqu As Short, ByVal indTar As Short, ByVal iAccion As Short, ByVal array_tar As t_F26_Card)

        Dim ID_Jugador_Gol_BD As Integer
        Dim dorsal_jugador As Short

        Dim Parte As String
        Dim Minuto As String
        Dim Nombre_Jugador As String
        Dim idEquipoBD As Integer
        Dim idEquipoGrabado As Integer

        Dim Partido As String

        Dim lPasa1 As Boolean
        Dim UltimoEquipo As String

        Dim Texto As String
        Dim Dorsal_GOL_ As String

        Dim n As Integer

        Const GOL = "Gol"

        lPasa1 = False

        Partido = ""

        Parte = ""
        Minuto = ""

        F26_Alta_Carrusel_Tarjeta = 0

        idEquipoBD = 0
        UltimoEquipo = ""
        ' idEquipoBD is reset to 0 first, so a lookup that leaves it unchanged is caught by the
        ' check below.
        Sacar_id_Equipo_Elvitra(estr_F26(indF26).game_teams(indEqu).team_id, idEquipoBD)

        ' An unknown team is reported through F26_Rellenar_Correo with code 6, and nothing is
        ' written.
        If idEquipoBD = 0 Then
            F26_Rellenar_Correo("", 6, indF26, indEqu, indTar)
            F26_Alta_Carrusel_Tarjeta = CShort(99)
            Exit Function
        End If

        ' Only card_typeGS 2 (red) continues; any other type returns 99 before the table is
        ' touched.
        Select Case array_tar.card_typeGS

            Case 2 'ROJA

            Case Else

                F26_Alta_Carrusel_Tarjeta = CShort(99)
                Exit Function

        End Select

        Try

            ' This query serves only to open an updatable recordset with the table's columns so
            ' AddNew can be used.
            sql = "SELECT * FROM Carrusel"
            sql = sql & " WHERE idCarrusel = 0"

            rsCrr = New ADODB.Recordset

            rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            rsCrr.AddNew()

            For n = 0 To rsCrr.Fields.Count - 1

                ' Columns whose names start with "s_" are left out of the default initialisation.
                If Mid(rsCrr.Fields(n).Name, 1, 2) = "s_" Then Continue For

                rsCrr.Fields(n).Value = Inicializar_Valores_ADODB(rsCrr.Fields(n))

            Next

            Dim Ahora As Date = My.Computer.Clock.LocalTime
            ' FechaReal is stored as yyyyMMdd and HoraReal as HHmmss; for example 9:05:07 becomes
            ' "090507".
            rsCrr.Fields("FechaReal").Value = String.Format("{0:0000}", Ahora.Year) &
                                                    String.Format("{0:00}", Ahora.Month) &
                                                    String.Format("{0:00}", Ahora.Day)
            rsCrr.Fields("HoraReal").Value = String.Format("{0:00}", Ahora.Hour) &
                                                    String.Format("{0:00}", Ahora.Minute) &
                                                    String.Format("{0:00}", Ahora.Second)


            lPasa1 = True

            Actualizar_Carrusel_Campos_Comunes(rsCrr, indF26, Trim(array_tar.card_timestamp))

            'PARTE Y MINUTO
            rsCrr.Fields("Parte").Value = Trim(CStr(array_tar.card_periodGS))
            ' Parte and Minuto take the GS period and time, which are the keys
            ' F26_Carrusel_Tarjetas_Actualizar later matches on; the non-GS values are used only
            ' in log text.
            rsCrr.Fields("Minuto").Value = array_tar.card_timeGS
            Parte = Trim(CStr(array_tar.card_periodGS))
            Minuto = CStr(array_tar.card_timeGS)

            Select Case array_tar.card_typeGS
                Case 2
                    'ROJA
                    rsCrr.Fields("idAccion").Value = ACCION_TARJETA_ROJA
            End Select

            'DORSAL JUGADOR
            rsCrr.Fields("Dorsal").Value = 0

            '-----------------------
            ID_Jugador_Gol_BD = 0
            Nombre_Jugador = ""
            dorsal_jugador = 0

            Sacar_id_Jugador_Elvitra(array_tar.card_player_id, ID_Jugador_Gol_BD, Nombre_Jugador, dorsal_jugador)

            ' When the player lookup gives no database id, the name from the feed is stored
            ' instead.
            If ID_Jugador_Gol_BD = 0 Then
                Nombre_Jugador = array_tar.card_player_name
            End If

            If ID_Jugador_Gol_BD < 0 Then
                Select Case Nivel_Usuario
                    Case 99, 100

                        If UCase(Unidad_Servidor) = "C:" Then MsgBox("con nid negativo")

                End Select

            End If

            rsCrr.Fields("idJugador").Value = ID_Jugador_Gol_BD

            rsCrr.Fields("nbJugador").Value = Nombre_Jugador

            rsCrr.Fields("Dorsal").Value = Trim(CStr(dorsal_jugador))

            rsCrr.Fields("idEquipo").Value = idEquipoBD

            idEquipoGrabado = rsCrr.Fields("idEquipo").Value

            ' UltimoEquipo decides which team name goes into the mail and the log. If idEquipoBD
            ' matches neither idLoc nor idVis, those lines carry no team.
            Select Case idEquipoBD
                Case datos_Partido(indF26).idLoc
                    UltimoEquipo = "L"
                Case datos_Partido(indF26).idVis
                    UltimoEquipo = "V"
            End Select


            'NUEVO ID JUGADOR DE ELVITRA (SOLO PARA TAREAS DE AMPLIACIONES DE CARRUSEL)
            rsCrr.Fields("idEquipoElvitra").Value = estr_F26(indF26).game_teams(indEqu).team_id
            ' idJugadorElvitra keeps the feed's player id, so the row can be matched again even
            ' when no database player was found.
            rsCrr.Fields("idJugadorElvitra").Value = array_tar.card_player_id

            'NUEVO USUARIO Y FECHA DE ALTA
            Dorsal_GOL_ = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            Dorsal_GOL_ = Dorsal_GOL_ & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            Dorsal_GOL_ = Dorsal_GOL_ & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            Dorsal_GOL_ = Dorsal_GOL_ & "-"
            Dorsal_GOL_ = Dorsal_GOL_ & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
            Dorsal_GOL_ = Dorsal_GOL_ & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            Dorsal_GOL_ = Dorsal_GOL_ & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

            rsCrr.Fields("UsrAlta").Value = Dorsal_GOL_ & "-" & "ELVITRA" & "-F26-" & Nid_Usuario & "-" & Maquina

            rsCrr.Update()

            rsCrr.Close()
            rsCrr = Nothing

            ' A new card changes the output, so the competition's XML files are flagged here. The
            ' caller's own check only covers rows that disappear.
            Marcar_Ficheros_Xml(datos_Partido(indF26).idCompe, 1005, 0, False)

            Partido = datos_Partido(indF26).nbLoc & " - " & datos_Partido(indF26).nbVis
            Texto = "Partido" & vbTab & " = " & vbTab & Partido & "<BR>"
            Texto = Texto & "TARJETA ROJA" & vbTab & " = " & vbTab & Nombre_Jugador & "<BR>"
            Select Case UltimoEquipo
                Case "L"
                    Texto = Texto & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbLoc & "<BR>"
                Case "V"
                    Texto = Texto & "Equipo" & vbTab & " = " & vbTab & datos_Partido(indF26).nbVis & "<BR>"
            End Select
            Texto = Texto & "Parte" & vbTab & " = " & vbTab & Parte & "<BR>"
            Texto = Texto & "Minuto" & vbTab & " = " & vbTab & Minuto & "<BR><BR>"

            ' The mail, with the match's "G" and "T" lists appended, is sent only for competitions
            ' whose idCompeUnico is 199.
            If datos_Partido(indF26).idCompeUnico = 199 Then
                Texto = Texto & F26_Carrusel_Sacar_Goleadores_Partido("G", indF26)
                Texto = Texto & F26_Carrusel_Sacar_Goleadores_Partido("T", indF26)
                Enviar_Correo("[Carrusel elvitra] TARJETA ROJA  ........  " & Partido, Texto)
            End If

            Texto = ""

            ' The log line reads "-ALTA-TARJETA ROJA-Home - Away [ Player (Team) ]".
            Texto = "-ALTA-TARJETA ROJA-"
            Texto = Texto & datos_Partido(indF26).nbLoc & " - "
            Texto = Texto & datos_Partido(indF26).nbVis
            Texto = Texto & " [ " & Nombre_Jugador

            Select Case UltimoEquipo
                Case "L"
                    Texto = Texto & " (" & datos_Partido(indF26).nbLoc & ")"
                Case "V"
                    Texto = Texto & " (" & datos_Partido(indF26).nbVis & ")"
            End Select

            Texto = Texto & " ]"

            Grabar_Log_Goleadores(Texto)

        Catch ex As Exception
            ' Any failure is reported with code 101, rsCrr is closed, and 99 is returned; a
            ' failure before Update leaves no row written.
            F26_Rellenar_Correo(" ERROR[" & ex.GetHashCode().ToString & "] !!!!. " & ex.Message.ToString(), 101, indF26, indEqu, indTar)
            Call Cerrar_Recordset(rsCrr)
            F26_Alta_Carrusel_Tarjeta = CShort(99)
        End Try

    End Function

End Module

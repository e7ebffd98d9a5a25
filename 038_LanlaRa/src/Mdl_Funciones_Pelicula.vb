' Turns a match's XML event list into possession, play and goal-move statistics, writing them
' through ADO recordsets into the match database and a per-team chart summary into a second
' connection. ContarJugadasPosesion drives the main pass. It walks the events, uses FinJugada to
' close each play and GetNextEventBalonEnJuego to find the next start, and feeds
' CheckZonaCampoAccion, CheckIfCambioBloque5, AcumularBloque5 and GrabarBloqueDe5. Those four
' share the Globales.sPosesion5 accumulator for five-minute blocks. Team totals live in the
' two-slot Globales.StrEquipos array, reached through IndiceEquipo. Most routines catch their own
' exceptions and log them, usually also mailing a report, so later steps still run on whatever
' state was already set.
Imports System.Xml

Module Mdl_Funciones_Pelicula


    ''' <summary>
    ''' Maps a team id to its StrEquipos slot: 0 only when it equals slot 0's nidOp, otherwise 1.
    ''' Any id that does not match, including an unknown one, is therefore counted in slot 1.
    ''' </summary>
    Public Function IndiceEquipo(ByVal idEqElvitra As Integer) As Short


        If Globales.StrEquipos(0).nidOp = idEqElvitra Then
            IndiceEquipo = 0
        Else
            IndiceEquipo = 1
        End If


    End Function
    ''' <summary>
    ''' Gives the elapsed seconds between two minute:second marks, clamped at zero; with no declared
    ''' return type it returns an Object. Example: from 10:50 to 10:20 gives 620 - 650 = -30, which
    ''' is returned as 0, so out-of-order marks never subtract possession time.
    ''' </summary>
    Public Function SegundosTranscurridos(ByVal iMinI As Short, ByVal iSecI As Short, ByVal iMinF As Short, ByVal iSecF As Short)

        SegundosTranscurridos = iMinF * 60 + iSecF - (iMinI * 60 + iSecI)

        If SegundosTranscurridos < 0 Then SegundosTranscurridos = 0

    End Function
    ''' <summary>
    ''' Needs StrEquipos(0).nidOp set and the DatosGenerales and EquiposPel rows present. It resets
    ''' the team counters and the block accumulator itself, then rewrites TPosesionLocal,
    ''' TPosesionVisitante, TJuegoParado, NumJugadas and NumPosesiones. Only events with a period id
    ''' of 1 to 4 take part in plays. An exception anywhere skips every database write that has not
    ''' happened yet, and it is logged and mailed.
    ''' </summary>
    Public Sub ContarJugadasPosesion(ByVal XmlEv As XmlNodeList)

        ' devuelve el tiempo que ha tenido cada equipo el balon en su posesion
        ' Tambien devuelve el numero de jugadas realizadas por los equipos en cada posesion

        ' Metodo 2: 
        'Asignado a cada uno de los equipos el mismo numero de pases, se analizan todos los eventos, utilizando para medir el tiempo entre eventos
        'los campos segundos 

        Dim bUltimoEvento As Boolean
        Dim bTerminarIteration As Boolean
        Dim iElvitraId As Integer
        Dim i As Short
        Dim iMin As Short
        Dim iSec As Short
        Dim itEvento As Short
        Dim iParte As Short
        Dim iMinF As Short
        Dim iSecF As Short
        Dim iEventoInicial As Short
        Dim rs4 As ADODB.Recordset
        Dim sSql As String
        Try


            bUltimoEvento = False


            ' Delimitar primer bloque de balon en juego, corresponde a posesion inicial
            i = 0

            ' Skips ahead to the first event of type 1, whose index starts the first play. If
            ' there is none, i ends equal to Count and the play loop below is skipped, so zero
            ' totals are written.
            While Not bUltimoEvento
                If CInt(Trim(XmlEv.Item(i).SelectSingleNode("@type_id").Value)) <> 1 Then
                    i = i + 1
                    If i = XmlEv.Count Then
                        bUltimoEvento = True

                    End If
                Else
                    bUltimoEvento = True
                End If
            End While

            ' Counters are zeroed before the loop because every play adds to them. Posesiones only
            ' rises when the ball changes team, so the opening possession is not counted for
            ' either side.
            Globales.StrEquipos(0).Posesion = 0
            Globales.StrEquipos(1).Posesion = 0
            Globales.StrEquipos(0).Jugadas = 0
            Globales.StrEquipos(1).Jugadas = 0
            Globales.StrEquipos(0).Posesiones = 0
            Globales.StrEquipos(1).Posesiones = 0

            bTerminarIteration = False

            ' Clears the block times, the zone counters and the block start. parte becomes 0, so
            ' the first in-period event sends CheckIfCambioBloque5 into its new-period branch.
            ResetPosesion5()

            If i < XmlEv.Count Then


                ' inicializar datos primer Posesion

                iElvitraId = CInt(Trim(XmlEv.Item(i).SelectSingleNode("@team_id").Value))

                iEventoInicial = i

                Globales.sPosesion5.parte = iParte
                Globales.sPosesion5.iMinIni = iMin
                Globales.sPosesion5.iSecIni = iSec

                iMin = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@min").Value))
                ' A negative minute is mailed as an import error and clamped to zero, which keeps
                ' the start mark of the first play non-negative.
                If iMin < 0 Then
                    EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: CalcularTiempoPosesionEnFuncionPases, err: Minuto negativo: even_id: " & Trim(XmlEv.Item(itEvento).SelectSingleNode("@event_id").Value) & ", Minuto = " & Trim(iMin))
                    iMin = 0
                End If

                iSec = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@sec").Value))
                If iSec < 0 Then iSec = 0

                ' The block start mark is moved to the first play's start, so the first
                ' AcumularBloque5 call measures from there.
                Globales.sPosesion5.iMinIni = iMin
                Globales.sPosesion5.iSecIni = iSec

                'En el nuevo visualizador de datos no se utiliza minuto y segundo de las acciones
                ' 1. El fin de la accion anterior coincide blo el inicio de la siguiente
                ' 2. Ademas pueden no venir reseteados en el 2º tiempo.  


                For itEvento = iEventoInicial To XmlEv.Count - 1

                    ' Events whose period id is outside 1 to 4 are passed over entirely: they
                    ' neither open a play nor touch the block state.
                    iParte = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@period_id").Value))

                    If (iParte > 0 And iParte <= 4) Then

                        ' Cojo el toque de balon del primer evento
                        CheckZonaCampoAccion(XmlEv.Item(itEvento))
                        ' Cambio de bloque de 5 min
                        CheckIfCambioBloque5(iElvitraId, iParte, iMin, iSec)
                        ' Extends the play one event at a time until FinJugada reports an end for
                        ' the team in possession. Each added event goes into the zone tallies and
                        ' may cross a block boundary. When that happens, CheckIfCambioBloque5
                        ' books the time so far into the closing block and moves the start mark,
                        ' so the later AcumularBloque5 books only the remainder into the new
                        ' block.
                        While Not FinJugada(XmlEv.Item(itEvento), iElvitraId)

                            itEvento = itEvento + 1
                            ' The scan stops one short of the last event. Reaching Count-1 is
                            ' taken as the end of data, and that event is not passed to FinJugada
                            ' or to the zone tallies.
                            If itEvento >= (XmlEv.Count - 1) Then
                                Exit While
                            End If

                            ' Cojo los toques de balon de acciones parciales
                            CheckZonaCampoAccion(XmlEv.Item(itEvento))
                            CheckIfCambioBloque5(iElvitraId, iParte, CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@min").Value)), CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@sec").Value)))

                        End While


                        ' At the end of data, the end mark comes from the last event that still
                        ' has a period of 4 or less: the index steps back one, then past any
                        ' trailing events with higher period ids. Example: with periods ..., 2, 2,
                        ' 14, 14 and itEvento on the last index, it lands on the final period-2
                        ' event.
                        If itEvento >= (XmlEv.Count - 1) Then
                            ' lo tratamos como el final de la posesion
                            bTerminarIteration = True
                            itEvento = itEvento - 1

                            While CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@period_id").Value)) > 4
                                itEvento = itEvento - 1
                            End While

                        End If

                        ' A negative end minute or second falls back to the play's start values.
                        ' That part of the duration then becomes zero rather than negative.
                        iMinF = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@min").Value))
                        If iMinF < 0 Then iMinF = iMin


                        iSecF = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@sec").Value))
                        If iSecF < 0 Then iSecF = iSec


                        ' Accumulo tiempo de posesion en bloque de 5 min
                        AcumularBloque5(iElvitraId, iMinF, iSecF)


                        ' Acumular el tiempo de posesion
                        Globales.StrEquipos(IndiceEquipo(iElvitraId)).Posesion = Globales.StrEquipos(IndiceEquipo(iElvitraId)).Posesion + SegundosTranscurridos(iMin, iSec, iMinF, iSecF)
                        ' Incrementar el numero de jugadas
                        Globales.StrEquipos(IndiceEquipo(iElvitraId)).Jugadas = Globales.StrEquipos(IndiceEquipo(iElvitraId)).Jugadas + 1

                        ' By here the play has been added to its team's Posesion total, measured
                        ' from the play's own start, and to the block tallies, measured from the
                        ' block start mark. Jugadas has also gone up by one. On the end-of-data
                        ' path the loop exits at once, so no next play is searched and the
                        ' final-block write in the Else below is not reached.
                        If bTerminarIteration Then


                            Exit For
                        End If

                        ' Comprobar si el siguiente evento es de balon en juego
                        itEvento = GetNextEventBalonEnJuego(XmlEv, itEvento)

                        ' GetNextEventBalonEnJuego searches from the play's last event, inclusive,
                        ' for the next event of type 1, 13, 14, 15 or 16. The For's Next then
                        ' moves one past the returned index, so the next play's scan begins after
                        ' that event, while that event's minute and second become the start mark
                        ' below. When no such event is left, the last block is written with a
                        ' length from the block's first minute, at second 0, to the last play's
                        ' end. Example: block minute 90 and an end of 93:20 give 200 seconds.
                        If itEvento < XmlEv.Count Then


                            ' A different team_id between the finished play and the next start
                            ' counts as one new possession for the team now on the ball.
                            ' Consecutive plays by one team stay in one possession.
                            If iElvitraId <> CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@team_id").Value)) Then
                                'Cuentro una nueva posesion, al cambiar el equipo que tiene el balon
                                iElvitraId = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@team_id").Value))
                                Globales.StrEquipos(IndiceEquipo(iElvitraId)).Posesiones = Globales.StrEquipos(IndiceEquipo(iElvitraId)).Posesiones + 1

                            End If

                            iMin = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@min").Value))
                            If iMin < 0 Then
                                EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: CalcularTiempoPosesionEnFuncionPases, err: Minuto negativo: even_id: " & Trim(XmlEv.Item(itEvento).SelectSingleNode("@event_id").Value) & ", Minuto = " & Trim(iMin))
                                iMin = 0
                            End If


                            iSec = CInt(Trim(XmlEv.Item(itEvento).SelectSingleNode("@sec").Value))
                            If iSec < 0 Then iSec = 0

                            ' The start mark moves to the next play's start, so time between
                            ' plays, when no team is in a play, is booked to neither team.
                            Globales.sPosesion5.iMinIni = iMin
                            Globales.sPosesion5.iSecIni = iSec

                        Else
                            ' ultimo evento. Grabar bloque

                            GrabarBloqueDe5(SegundosTranscurridos(Globales.sPosesion5.minuto, 0, iMinF, iSecF))

                        End If

                    End If '  If: (iParte > 0 And iParte <= 4)

                Next '' For itEvento = iEventoInicial To XmlEv.Count - 1

            End If


            ' Only the first row returned from DatosGenerales is read and updated.
            sSql = "SELECT * FROM DatosGenerales"
            rs4 = New ADODB.Recordset
            rs4.Open(sSql, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs4.EOF Then
                ' A negative team total is mailed and replaced by the pass-based estimate from
                ' CalcularTiempoPosesionEnFuncionPases. Both branches then write the same three
                ' columns, with stopped time being the duration minus both totals. Example:
                ' DuracionPartido 5400 with totals 2500 and 2300 gives TJuegoParado 600.
                If Globales.StrEquipos(0).Posesion < 0 Or Globales.StrEquipos(1).Posesion < 0 Then
                    EnviarcorreoElvitraDepuracion("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ContarJugadasPosesion, Tiempo posesion Negativo, StrEquipos(0).Posesion = " & Trim(Globales.StrEquipos(0).Posesion) & ", StrEquipos(1).Posesion = " & Trim(Globales.StrEquipos(1).Posesion))
                    ' ajustar las posesiones dentro de los limites establecidos
                    CalcularTiempoPosesionEnFuncionPases(rs4!DuracionPartido)

                    rs4!TPosesionLocal = Globales.StrEquipos(0).Posesion
                    rs4!TPosesionVisitante = Globales.StrEquipos(1).Posesion
                    rs4!TJuegoParado = rs4!DuracionPartido - Globales.StrEquipos(1).Posesion - Globales.StrEquipos(0).Posesion
                    rs4.Update()

                Else

                    rs4!TPosesionLocal = Globales.StrEquipos(0).Posesion
                    rs4!TPosesionVisitante = Globales.StrEquipos(1).Posesion
                    rs4!TJuegoParado = rs4!DuracionPartido - Globales.StrEquipos(1).Posesion - Globales.StrEquipos(0).Posesion
                    rs4.Update()

                End If


            End If
            rs4.Close()
            rs4 = Nothing

            ' CodLV 1 receives slot 0 and CodLV 2 receives slot 1. BuscarJugadaDelGol and
            ' CalcularTiempoPosesionEnFuncionPases use the same pairing.
            sSql = "SELECT * FROM EquiposPel WHERE CodLV = 1"
            rs4 = New ADODB.Recordset
            rs4.Open(sSql, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs4.EOF Then
                rs4!NumJugadas = Globales.StrEquipos(0).Jugadas
                rs4!NumPosesiones = Globales.StrEquipos(0).Posesiones
                rs4.Update()

            End If
            rs4.Close()
            rs4 = Nothing

            sSql = "SELECT * FROM EquiposPel WHERE CodLV = 2"
            rs4 = New ADODB.Recordset
            rs4.Open(sSql, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs4.EOF Then
                rs4!NumJugadas = Globales.StrEquipos(1).Jugadas
                rs4!NumPosesiones = Globales.StrEquipos(1).Posesiones
                rs4.Update()

            End If
            rs4.Close()
            rs4 = Nothing

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "Error ContarJugadasPosesion. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ContarJugadasPosesion: " & ex.ToString)

        End Try


    End Sub

    ''' <summary>
    ''' Returns the index of the first event at or after indice whose type_id is 1, 13, 14, 15 or
    ''' 16, or xmlEv.Count when none is left. The index itself is tested first, so if it already
    ''' holds one of those types it comes back unchanged. Example: starting at 40 with types 6, 5, 1
    ''' at 40, 41, 42 returns 42. On any error it also returns Count, which the caller reads as end
    ''' of data.
    ''' </summary>
    Public Function GetNextEventBalonEnJuego(ByVal xmlEv As XmlNodeList, ByVal indice As Short) As Short

        Dim bEnd As Boolean
        Dim i As Short


        Try
            GetNextEventBalonEnJuego = indice
            i = indice
            bEnd = False

            While Not bEnd

                If CInt(Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value)) <> 1 And _
                    CInt(Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value)) <> 13 And _
                    CInt(Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value)) <> 14 And _
                    CInt(Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value)) <> 15 And _
                    CInt(Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value)) <> 16 Then
                    i = i + 1
                    If i >= xmlEv.Count Then
                        bEnd = True
                    End If
                Else
                    bEnd = True
                End If
            End While


            GetNextEventBalonEnJuego = i

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "Error GetNextEventBalonJuego: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: GetNextEventBalonEnJuego: " & ex.ToString)
            GetNextEventBalonEnJuego = xmlEv.Count

        End Try

    End Function
    ''' <summary>
    ''' Decides whether XmlNodo closes the current play of team iEqPosesion. It returns True for a
    ''' period id below 0 or above 4, for a type 1 event by the other team, and for types 2, 4, 5,
    ''' 6, 13, 16, 27, 30, 49 and 52. Anything else, including type 1 by the same team, continues
    ''' the play. The untyped result is an Object holding a Boolean; on an error it is False, so the
    ''' caller keeps extending the play.
    ''' </summary>
    Public Function FinJugada(ByVal XmlNodo As XmlNode, ByVal iEqPosesion As Short)

        Dim iParte As Short

        Dim strTypeId As String

        Try


            FinJugada = False

            ' A period id of 0 is not treated as an end; only values below 0 or above 4 are.
            iParte = Trim(XmlNodo.SelectSingleNode("@period_id").Value)
            If iParte < 0 Or iParte > 4 Then
                FinJugada = True
                Exit Function
            End If

            strTypeId = XmlNodo.SelectSingleNode("@type_id").Value

            Select Case strTypeId

                Case 1
                    ' team_id text is compared with the numeric iEqPosesion, so it is converted to
                    ' a number before the comparison.
                    If XmlNodo.SelectSingleNode("@team_id").Value <> iEqPosesion Then
                        FinJugada = True
                    End If

                Case "2"
                    FinJugada = True

                Case "4"
                    FinJugada = True

                Case "6"
                    FinJugada = True

                Case "5"
                    FinJugada = True

                Case 13
                    FinJugada = True

                Case "16"
                    FinJugada = True

                Case "27"
                    FinJugada = True
                Case "30"
                    FinJugada = True
                Case "49"
                    FinJugada = True

                Case "52"
                    FinJugada = True

            End Select

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "Error FinJugada: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: FinJugada: " & ex.ToString)
            FinJugada = False
        End Try
    End Function
    ''' <summary>
    ''' Clears the listed fields of both team slots. Because nidOp becomes 0, IndiceEquipo maps
    ''' every nonzero team id to slot 1 until the slots are filled again.
    ''' </summary>
    Public Sub ResetStrEquipos()


        Dim i As Short

        For i = 0 To 1

            Globales.StrEquipos(i).Jugadas = 0
            Globales.StrEquipos(i).kit = 0
            Globales.StrEquipos(i).NG = 0
            Globales.StrEquipos(i).NGLP = 0
            Globales.StrEquipos(i).nidGs = 0
            Globales.StrEquipos(i).nidOp = 0
            Globales.StrEquipos(i).Posesion = 0
            Globales.StrEquipos(i).Posesiones = 0
            Globales.StrEquipos(i).Sis = 0
            Globales.StrEquipos(i).sLV = ""
            Globales.StrEquipos(i).sNom = ""


        Next i

    End Sub
    ''' <summary>
    ''' Builds the score text from NG, adding NGLP in brackets only when either team's NGLP is
    ''' nonzero. Example: NG 2 and 2 with NGLP 0 and 0 gives "2 - 2"; with NGLP 4 and 3 it gives
    ''' "2(4) - 2(3)".
    ''' </summary>
    Public Function GetResultoPartido() As String

        If Globales.StrEquipos(0).NGLP = 0 And Globales.StrEquipos(1).NGLP = 0 Then
            GetResultoPartido = Trim(Globales.StrEquipos(0).NG) & " - " & Trim(Globales.StrEquipos(1).NG)
        Else
            GetResultoPartido = Trim(Globales.StrEquipos(0).NG) & "(" & Trim(Globales.StrEquipos(0).NGLP) & ") - " & Trim(Globales.StrEquipos(1).NG) & "(" & Trim(Globales.StrEquipos(1).NGLP) & ")"
        End If

    End Function
    ''' <summary>
    ''' Records, for one period, the attack direction of team idElvitraLocal in the DatosGenerales
    ''' column named D plus the period number (D1 to D4). It reads qualifier 127 and writes 1 for
    ''' "Left to Right" and 0 for "Right to Left". Events of another team, periods outside 1 to 4
    ''' and any other qualifier text write nothing.
    ''' </summary>
    Public Sub SalvarDireccionesAtaque2(ByVal XmlNodo As XmlNode, ByVal idElvitraLocal As Integer)

        Dim iElvitraId As Short
        Dim iParte As Short
        Dim szRes As String


        Try


            iElvitraId = CInt(XmlNodo.Attributes("team_id").Value)

            If iElvitraId <> idElvitraLocal Then
                Exit Sub
            End If

            iParte = CInt(XmlNodo.Attributes("period_id").Value)

            If iParte >= 5 Or iParte <= 0 Then
                Exit Sub
            End If


            szRes = GetQualifierValue(XmlNodo, 127)

            Select Case szRes
                Case "Left to Right"
                    ' La jugada del gol va de izquierda a derecha
                    ' ó el primer toque de balon va de izquierda a derecha
                    ActualizarTablaAdo(Globales.bdPartidoADO, "DatosGenerales", "D" & Trim(iParte), "1", "")

                Case "Right to Left"
                    ' La jugada del gol va de derecha a izquierda
                    ' ó el primer toque de balon va de derecha a izquierd
                    ActualizarTablaAdo(Globales.bdPartidoADO, "DatosGenerales", "D" & Trim(iParte), "0", "")

            End Select


        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "SalvarDireccionesAtaque2: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: SalvarDireccionesAtaque2: " & ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Reads a timestamp by fixed character positions: year 1-4, month 6-7, day 9-10, hour 12-13,
    ''' minute 15-16, second 18-19. It shifts the time one hour forward and stores only HH:mm in
    ''' HoraRealInicio. Example: a time part of 20:45:30 is stored as "21:45", and 23:10 becomes
    ''' "00:10" because the date is dropped. A string that is too short or not numeric at those
    ''' positions ends in the catch, and nothing is stored.
    ''' </summary>
    Public Sub ActualizarHoraRealInicio(ByVal sTimeEv As String)

        Dim sHora As String
        Dim dtFecha As DateTime

        Try


            Dim iAno As Short = CInt(Mid(sTimeEv, 1, 4))
            Dim iMes As Short = CInt(Mid(sTimeEv, 6, 2))
            Dim iDia As Short = CInt(Mid(sTimeEv, 9, 2))
            Dim iHora As Short = CInt(Mid(sTimeEv, 12, 2))
            Dim iMin As Short = CInt(Mid(sTimeEv, 15, 2))
            Dim iSec As Short = CInt(Mid(sTimeEv, 18, 2))


            dtFecha = New DateTime(iAno, iMes, iDia, iHora, iMin, iSec)

            ' ajustar hora huso horario Atenas al huso de España
            dtFecha = dtFecha.AddHours(1)


            sHora = String.Format("{0:00}", dtFecha.Hour) & ":" & String.Format("{0:00}", dtFecha.Minute)

            ActualizarTablaAdo(Globales.bdPartidoADO, "DatosGenerales", "HoraRealInicio", sHora, "")

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "ActualizarHoraRealInicio: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ActualizarHoraRealInicio: " & ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Starts from indice, the goal event, and walks backwards to the event that began the move,
    ''' classifying that start as the code idInicio. It then writes one JugadasGol row and one
    ''' AccionesGol row for each qualifying event from just after the start up to the goal. Both
    ''' recordsets are opened over their whole tables and rows are only appended. AccionesGol rows
    ''' already updated remain even if a later step fails and the catch exits.
    ''' </summary>
    Public Sub BuscarJugadaDelGol(ByVal xmlEv As XmlNodeList, ByVal indice As Short, ByVal iEqGoleador As Integer, ByVal idPel As Integer)

        Dim iAccion As Short
        Dim idInicio As Short
        Dim i As Integer
        ' The goal event closes the action range and supplies the end time and the HR timestamp.
        Dim idFin As Integer = indice
        Dim IdInicioacciones As Integer
        Dim orden As Short
        Dim aMinFin As Short
        Dim aMinIni As Short
        Dim rsAp As ADODB.Recordset
        Dim rsJg As ADODB.Recordset
        Dim aSecFin As Short
        Dim aSecIni As Short
        Dim Tipo As String
        Dim itEvento As Integer

        Try


            ' Primero buscar el inicio
            ' inicio = buscar hacia detras el primer evento (de tiempo negativo) GetQualifier()
            ' 1. Balon p/rechazado -> salto malas porque no sabemos quien la pega
            ' -> si el equipos es el goleador -> es inicio. Si no -> Salgo porque no es jugada de gol
            ' 2. Corner -> todo claro va a ser jugada de gol
            ' 3. Tiro -> (bloqueado(x>7950, x<8330, y en torres) -> cambio de sentido) -> 
            ' 4. INTERV -> si es jugador del equipo goleador
            ' 5. FALTA -> detras empieza
            ' 6. Fuera de Juego -> detras empieza
            ' 7. Balon Detenido -> 
            ' 8. Falta Chut 13/14/15/16 -> (miro lado segun el color de la camiseta)
            ' 10. SAQUE puerta Delega
            ' 11. SALIDA BALON
            ' 12. FALTA 
            ' 16. SAQUE PUERTA 
            ' 17. Falta de mano -> Empieza detras
            ' 18. despeje cabeza
            ' 28 NO JUGADA DE GOL
            ' 30. FIN DE PARTIDO
            ' 32 Inicio partido
            ' 49. atrapa salida. El empieza detras
            ' 52. saque de banda
            ' 58. codigo anularse gol

            i = indice

            Dim bEncontrado As Boolean
            bEncontrado = False
            idInicio = 0


            ' The walk stops at the first event whose type marks a start: type 1 by the other team
            ' gives code 5, and types 2, 5, 6, 11, 13, 16, 27, 30, 32, 49 and 52 give fixed codes.
            ' Type 4 gives 5 or 4 depending on qualifier 9, and type 28 defers to AdivinarInicio.
            ' Type 1 by the scoring team and every unlisted type are stepped over. Reaching index
            ' 0 stops with idInicio 0 without examining that event. Example: goal at 50, scorer
            ' passes at 49 and 48, type 5 at 47 gives code 1.
            While Not bEncontrado


                i = i - 1
                If i = 0 Then
                    bEncontrado = True


                Else
                    Tipo = xmlEv.Item(i).SelectSingleNode("@type_id").Value
                    Select Case xmlEv.Item(i).SelectSingleNode("@type_id").Value

                        Case "1"
                            If xmlEv.Item(i).SelectSingleNode("@team_id").Value <> iEqGoleador Then
                                ' Jugada de balon suelto en contra
                                bEncontrado = True
                                idInicio = 5
                            End If

                        Case "2"
                            ' Tiro
                            bEncontrado = True
                            idInicio = 4

                        Case "4"
                            bEncontrado = True
                            If GetQualifier(xmlEv.Item(i), 9) Then
                                idInicio = 5
                            Else
                                idInicio = 4
                            End If

                        Case "6"
                            bEncontrado = True

                            idInicio = 3

                        Case "5"
                            bEncontrado = True

                            idInicio = 1

                        Case "11"
                            bEncontrado = True

                            idInicio = 5


                        Case "13"
                            bEncontrado = True

                            idInicio = 7

                        Case "16"
                            bEncontrado = True

                            idInicio = 9

                        Case "27"
                            bEncontrado = True

                            idInicio = 9

                        Case "28"
                            bEncontrado = True

                            idInicio = AdivinarInicio(xmlEv, i)

                        Case "30"
                            bEncontrado = True

                            idInicio = 8

                        Case "32"

                            bEncontrado = True

                            idInicio = 8

                        Case "49"

                            bEncontrado = True

                            idInicio = 5

                        Case "52"

                            bEncontrado = True

                            idInicio = 7


                    End Select
                End If

            End While


            ' Segundo Guardar acciones

            IdInicioacciones = i + 1

            Tipo = "SELECT * FROM AccionesGol"
            rsAp = New ADODB.Recordset
            rsAp.Open(Tipo, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            Tipo = "SELECT * FROM JugadasGol"
            rsJg = New ADODB.Recordset
            rsJg.Open(Tipo, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            rsJg.AddNew()

            rsJg!idPel = idPel
            ' ID is the sum of both teams' NG at the moment of the call, and CI stores the start
            ' code found above.
            rsJg!ID = Globales.StrEquipos(0).NG + Globales.StrEquipos(1).NG
            rsJg!CI = idInicio


            ' The start event itself is left out: the start time, coordinates and actions come
            ' from the event after it. Example: a start at 47 and a goal at 50 use events 48 to
            ' 50.
            aMinIni = Trim(xmlEv.Item(IdInicioacciones).SelectSingleNode("@min").Value)
            aSecIni = Trim(xmlEv.Item(IdInicioacciones).SelectSingleNode("@sec").Value)

            aMinFin = Trim(xmlEv.Item(idFin).SelectSingleNode("@min").Value)
            aSecFin = Trim(xmlEv.Item(idFin).SelectSingleNode("@sec").Value)

            ' Gives the seconds from the first action to the goal, at least 1 because GetDuracion
            ' lifts zero or negative results.
            rsJg!TD = GetDuracion(aMinIni, aSecIni, aMinFin, aSecFin)


            ' GetCoordenadaGs is called with 1 for the x attribute and 2 for the y attribute, here
            ' and for every action below.
            rsJg!IX = GetCoordenadaGs(1, Trim(xmlEv.Item(IdInicioacciones).SelectSingleNode("@x").Value), False)
            rsJg!IY = GetCoordenadaGs(2, Trim(xmlEv.Item(IdInicioacciones).SelectSingleNode("@y").Value), False)
            ' A missing timestamp attribute is ignored so the move is still saved, with HR left
            ' unassigned. A malformed value already comes back from GetUTC_Evento as an empty
            ' string.
            Try
                rsJg!HR = GetUTC_Evento(Trim(xmlEv.Item(idFin).SelectSingleNode("@timestamp").Value))
            Catch ex As Exception

            End Try


            orden = 0

            ' Events of the listed types become actions numbered from 0 by orden. Type 1 counts
            ' only for the scoring team, and qualifiers decide its code: qualifier 2 gives 9, else
            ' qualifier 1 gives 2, else 1. The other listed types get fixed codes. Unlisted types
            ' are skipped without using up a number.
            For itEvento = IdInicioacciones To idFin

                iAccion = 0
                bEncontrado = False

                Select Case xmlEv.Item(itEvento).SelectSingleNode("@type_id").Value

                    Case "1"
                        ' Pase
                        If CInt(xmlEv.Item(itEvento).SelectSingleNode("@team_id").Value) = iEqGoleador Then
                            bEncontrado = True
                            If GetQualifier(xmlEv(itEvento), 2) Then
                                iAccion = 9
                            ElseIf GetQualifier(xmlEv(itEvento), 1) Then
                                iAccion = 2
                            Else
                                iAccion = 1
                            End If
                        End If

                    Case "3"
                        ' Gol
                        bEncontrado = True
                        iAccion = 13

                    Case "7"  'Regate
                        bEncontrado = True
                        iAccion = 31

                    Case "8"
                        bEncontrado = True
                        iAccion = 31

                    Case "12" 'entrada legal
                        bEncontrado = True

                        iAccion = 32

                    Case "13"
                        bEncontrado = True
                        iAccion = 18
                    Case "14"
                        bEncontrado = True
                        iAccion = 18

                    Case "15"
                        bEncontrado = True
                        iAccion = 18
                    Case "16"
                        bEncontrado = True
                        iAccion = 18

                    Case "41" 'falta no punible
                        bEncontrado = True

                        iAccion = 32

                    Case "61" 'regate imperfecto
                        bEncontrado = True
                        iAccion = 31

                End Select

                If bEncontrado Then

                    rsAp.AddNew()

                    rsAp!idPel = idPel
                    rsAp!Orden = orden
                    rsAp!Cx = GetCoordenadaGs(1, Trim(xmlEv.Item(itEvento).SelectSingleNode("@x").Value), False)
                    rsAp!Cy = GetCoordenadaGs(2, Trim(xmlEv.Item(itEvento).SelectSingleNode("@y").Value), False)
                    ' CodLV is 1 when the event's team equals slot 0's nidOp and 2 for any other
                    ' team id.
                    If CInt(xmlEv.Item(itEvento).SelectSingleNode("@team_id").Value) = Globales.StrEquipos(0).nidOp Then
                        rsAp!CodLV = 1
                    Else
                        rsAp!CodLV = 2
                    End If
                    ' Dorsal falls back to 0 when the player_id attribute is missing; GetDorsal
                    ' itself returns 0 for an unknown player.
                    Try


                        rsAp!Dorsal = GetDorsal(xmlEv.Item(itEvento).SelectSingleNode("@player_id").Value)
                    Catch ex As Exception
                        rsAp!Dorsal = 0
                    End Try

                    rsAp!Acc = iAccion
                    ' The result code depends on the type and the outcome attribute, as
                    ' GetResultadoAccion shows. The columns after it get fixed values for every
                    ' action.
                    rsAp!Res = GetResultadoAccion(xmlEv, itEvento)
                    rsAp!UB = 1
                    rsAp!PX = -1
                    rsAp!PY = -1
                    rsAp!ZP = 0
                    rsAp!CC = GetCaracteristicaCorporal(xmlEv.Item(itEvento))
                    rsAp!CPS = 0
                    orden = orden + 1

                    rsAp.Update()

                End If

            Next itEvento
            rsAp.Close()
            rsAp = Nothing
            ' NAcciones is the number of AccionesGol rows written for this move, which is the
            ' final value of orden.
            rsJg!NAcciones = orden
            rsJg.Update()
            rsJg.Close()
            rsJg = Nothing

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "BuscarJugadaDeGol: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: BuscarJugadaDeGol: " & ex.ToString)
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Works like SegundosTranscurridos but returns at least 1, so a move with equal or reversed
    ''' times still has a positive duration. Example: 33:10 to 33:10 gives 0, which is returned as
    ''' 1.
    ''' </summary>
    Public Function GetDuracion(ByVal minini As Short, ByVal secini As Short, ByVal minfin As Short, ByVal secfin As Short) As Short

        GetDuracion = minfin * 60 + secfin - (minini * 60 + secini)
        If GetDuracion <= 0 Then GetDuracion = 1

    End Function
    ''' <summary>
    ''' Looks up the shirt number in AlineacionPel by player id, returning 0 when the player has no
    ''' row or the query fails. The id is placed into the SQL text as a number.
    ''' </summary>
    Public Function GetDorsal(ByVal idJug As Integer) As Short

        Dim strSql As String
        Dim rs As ADODB.Recordset

        Try


            strSql = "SELECT Dorsal FROM AlineacionPel WHERE idElvitra = " & Trim(idJug)
            rs = New ADODB.Recordset
            rs.Open(strSql, Globales.bdPartidoADO)

            If Not rs.EOF Then
                GetDorsal = rs!Dorsal
            Else
                GetDorsal = 0

            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            GetDorsal = 0
            WriteLogPartido(Globales.FicheroLogPartido, "GetDorsal: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: GetDorsal: " & ex.ToString)


        End Try

    End Function
    ''' <summary>
    ''' Classifies a move that starts at a type 28 event by looking only at the event after it.
    ''' Types 13 to 16 give 6 when qualifier 9 is present and 4 otherwise. Any other next event
    ''' gives 9, and so does a failure such as index+1 being past the end of the list. The return
    ''' type is untyped, so the caller receives an Object holding the code.
    ''' </summary>
    Public Function AdivinarInicio(ByVal xmlEv As XmlNodeList, ByVal index As Short)

        Dim i As Short


        Try


            i = index + 1

            Select Case xmlEv.Item(i).SelectSingleNode("@type_id").Value

                Case "13", "14", "15", "16"
                    If GetQualifier(xmlEv.Item(i), 9) Then
                        AdivinarInicio = 6
                    Else
                        AdivinarInicio = 4
                    End If
                    Exit Function

            End Select

            ' Todos los demas eventos
            AdivinarInicio = 9

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "AdivinarInicio: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: AdivinarInicio: " & ex.ToString)
            AdivinarInicio = 9
        End Try

    End Function
    ''' <summary>
    ''' Gives the action result code for AccionesGol: types 14, 15 and 16 get the fixed codes 2, 52
    ''' and 57. Every other type uses the outcome attribute, giving 51 when it equals 1 and 52
    ''' otherwise. Both parameters are untyped, so the calls are late bound. A missing outcome
    ''' attribute throws to the caller, where BuscarJugadaDelGol's catch ends the whole move.
    ''' </summary>
    Public Function GetResultadoAccion(ByVal xmlEv, ByVal i) As Short

        Select Case Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value)

            Case "14"
                GetResultadoAccion = 2

                Exit Function

            Case "15"

                GetResultadoAccion = 52 'no tenemos la A roja para los tiros parados
                Exit Function

            Case "16"

                GetResultadoAccion = 57 ' verdadera A verde 

                Exit Function

        End Select

        If Trim(xmlEv.Item(i).SelectSingleNode("@outcome").value) = 1 Then
            GetResultadoAccion = 51 'falso Gris (siempre marcado en el mapa)
        Else
            GetResultadoAccion = 52 'falso Rojo (siempre marcado en el mapa)
        End If
    End Function
    ''' <summary>
    ''' Adds the lengths of all earlier periods, taken from Globales.Tiempopartes at index period-1,
    ''' to the time within the current period. Period minutes are offset by 0, 45, 90 or 105.
    ''' Example: period 2 at 47:10 with Tiempopartes(0) = 2760 gives 2760 + (2*60 + 10) = 2890. For
    ''' a period outside 1 to 4 the minute part stays 0, so only earlier periods and the seconds are
    ''' added.
    ''' </summary>
    Public Function CalculoSegundosTranscurridos(ByVal iParte As Short, ByVal iMin As Short, ByVal iSec As Short) As Integer

        '=========================================================================================================================='
        ' Objetivo: Calcular los segundos transcurridos desde el inicio del partido hasta un instante determinado, medido en minutos
        '           y segundos 
        '
        ' Parametros de entrada: Parte 1=1T, 2=2T
        '                        Minuto  0 a 45 Primer tiempo
        '                                45 a 90 Segundo tiempo
        '                        Segundo 0 a 59
        '
        ' Parametros de salida:   Cantidad de segundos desde el inicio del partido hasta el instante indicado por los parametros de
        '                                   entrada
        '===========================================================================================================================
        '
        Dim i As Short
        Dim iSumaPartes As Integer
        Dim iSumaMin As Short

        iSumaPartes = 0

        For i = 1 To iParte - 1

            ' Tiempopartes(0) holds period 1's length, so period 3 adds entries 0 and 1.
            iSumaPartes = iSumaPartes + Globales.Tiempopartes(i - 1)

        Next i

        Select Case iParte
            Case 1
                iSumaMin = iMin
            Case 2
                iSumaMin = iMin - 45
            Case 3
                iSumaMin = iMin - 90
            Case 4
                iSumaMin = iMin - 105
        End Select

        ' Actualiza la suma de partes, con la suma de minutos y segundos
        ' multiplicando los minutos por 60 segundos
        iSumaPartes = iSumaPartes + (iSumaMin * 60 + iSec)

        CalculoSegundosTranscurridos = iSumaPartes

    End Function
    ''' <summary>
    ''' Sets Tiempo for every row of AlineacionPel whose CodPuesto is not 10 and whose Borrado is 0.
    ''' TiempoSale = -1 means the player was still on at the end: Tiempo becomes TDuracion -
    ''' TiempoEntra, and TiempoSale is set to TDuracion. Example: TDuracion 5400 and TiempoEntra
    ''' 3900 give 1500. Tiempo is a plain difference, so TDuracion must be in the same unit as
    ''' TiempoEntra and TiempoSale.
    ''' </summary>
    Public Sub ActualizarTiempoJugadores(ByVal TDuracion As Integer)

        Dim rs As ADODB.Recordset
        Dim Sql As String

        Try


            Sql = "SELECT * FROM AlineacionPel WHERE CodPuesto <> 10 And Borrado = 0"
            rs = New ADODB.Recordset
            rs.Open(Sql, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not rs.EOF

                If rs!TiempoSale = -1 Then
                    ' el jugador permanece en el campo hasta el final del partido
                    rs!Tiempo = TDuracion - rs!TiempoEntra
                    rs!TiempoSale = TDuracion
                Else
                    rs!Tiempo = rs!TiempoSale - rs!TiempoEntra
                End If
                rs.Update()
                rs.MoveNext()

            End While

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "ActualizarTiempoJugadores: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ActualizarTiempoJugadores: " & ex.ToString)

        End Try


    End Sub
    ''' <summary>
    ''' Marks every Pelicula row with Borrado = 1 instead of deleting it, with one Update per row. A
    ''' failure partway leaves the earlier rows marked.
    ''' </summary>
    Public Sub BorrarPelicula()


        Dim rs As ADODB.Recordset
        Dim sSql As String

        Try


            sSql = "SELECT * FROM Pelicula"
            rs = New ADODB.Recordset
            rs.Open(sSql, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not rs.EOF

                rs!Borrado = 1

                rs.Update()
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, " BorrarPelicula: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error:  BorrarPelicula: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Estimates possession from the pass counts in EquiposPel.NumPases. It shares 65% of
    ''' iDuracionPartido between the teams in proportion to their passes, using integer division.
    ''' Slot 1 gets the remainder, so the two totals add up exactly. Example: 5400 seconds gives
    ''' 3510; 300 and 200 passes give Porcentaje 60, so slot 0 gets 2106 and slot 1 gets 1404.
    ''' </summary>
    Public Sub CalcularTiempoPosesionEnFuncionPases(ByVal iDuracionPartido As Integer)
        '" TIEMPO QUE HA ESTADO CADA EQUIPO EN POSESION DEL BALON EN FUNCION DE LOS PASES REALIZADOS
        '  Via: A traves de la lectura de los F3
        '      - asignando el mismo numero de PASES a cada uno de los equipos

        Dim Porcentaje As Integer
        Dim Npases As Integer
        Dim rs As ADODB.Recordset
        Dim arPases(2) As Short
        Dim sqlcommand As String
        Dim Posesion As Integer


        Dim i As Integer


        Try


            '-- Rutina 2
            ' 2ªMetodo

            ' cargar el numero de pases de cada equipo

            For i = 1 To 2

                ' CodLv 1 and 2 fill arPases(0) and arPases(1), matching StrEquipos slots 0 and 1.
                ' A missing row uses 100 passes for that team.
                sqlcommand = "SELECT * FROM EquiposPel WHERE CodLv = " & Trim(i)
                rs = New ADODB.Recordset
                rs.Open(sqlcommand, Globales.bdPartidoADO)
                If Not rs.EOF Then

                    ' NumPases goes into a Short array, so a value above 32767 throws, and the
                    ' catch then sets both counts to 100.
                    arPases(i - 1) = rs!NumPases

                Else
                    ' en el optaf3, siempre tienen que aparecer los dos equipos
                    arPases(i - 1) = 100
                    WriteLogPartido(Globales.FicheroLogPartido, " CalcularTiempoPosesionEnFuncionPases: Error: CalcularTiempoPosesionEnFuncionPases, no existe registro para equipo CodLV = " & Trim(i), 1)
                    ' Si no lo encuentro se deja el valor por defecto

                    EnviarcorreoElvitraDepuracion("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: CalcularTiempoPosesionEnFuncionPases, no existe registro para equipo CodLV = " & Trim(i))
                End If

                rs.Close()
                rs = Nothing

            Next i

        Catch ex As Exception
            arPases(0) = 100
            arPases(1) = 100
            WriteLogPartido(Globales.FicheroLogPartido, " CalcularTiempoPosesionEnFuncionPases: Error: CalcularTiempoPosesionEnFuncionPases, err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: CalcularTiempoPosesionEnFuncionPases, err: " & ex.ToString)

        End Try


        ' The \ operator truncates, so any rounding loss ends up in slot 1's share rather than
        ' being dropped. Example: 2 and 1 passes give Porcentaje 66, not 67.
        Posesion = iDuracionPartido * 65 \ 100

        Npases = arPases(0) + arPases(1)

        Porcentaje = (arPases(0) * 100) \ Npases
        Globales.StrEquipos(0).Posesion = (Posesion * Porcentaje) \ 100
        Globales.StrEquipos(1).Posesion = Posesion - Globales.StrEquipos(0).Posesion


    End Sub
    ''' <summary>
    ''' Parses a timestamp of the form yyyy-MM-ddTHH:mm:ss by fixed positions and adds one hour. It
    ''' then converts the result to UTC, treating it as the machine's local time because its
    ''' DateTime kind is unspecified, and returns it in the same text form. Any parse error returns
    ''' an empty string and is logged but not mailed.
    ''' </summary>
    Public Function GetUTC_Evento(ByVal stimeEv As String) As String

        Dim iAno As Short
        Dim iDia As Short
        Dim iHora As Short
        Dim iMes As Short
        Dim iSec As Short
        Dim iMin As Short
        Dim fecha As DateTime

        GetUTC_Evento = ""

        Try

            '-- time stamp format 2008-10-05T10:08:24
            iAno = CInt(Mid(stimeEv, 1, 4))
            iMes = CInt(Mid(stimeEv, 6, 2))
            iDia = CInt(Mid(stimeEv, 9, 2))
            iHora = CInt(Mid(stimeEv, 12, 2))
            iMin = CInt(Mid(stimeEv, 15, 2))
            iSec = CInt(Mid(stimeEv, 18, 2))

            fecha = New DateTime(iAno, iMes, iDia, iHora, iMin, iSec)

            ' ajustar hora huso horario Atenas al huso de España
            fecha = fecha.AddHours(1)

            ' pasar a UTC
            fecha = TimeZoneInfo.ConvertTimeToUtc(fecha)

            GetUTC_Evento = String.Format("{0:0000}", fecha.Year) & "-" & String.Format("{0:00}", fecha.Month) & "-" & String.Format("{0:00}", fecha.Day) & "T" & String.Format("{0:00}", fecha.Hour) & ":" & String.Format("{0:00}", fecha.Minute) & ":" & String.Format("{0:00}", fecha.Second)

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "GetUTC_Evento: " & ex.ToString, 1)
            GetUTC_Evento = ""
        End Try
    End Function
    ''' <summary>
    ''' Closes the open five-minute block when the period changes or when the minute reaches the
    ''' block's first minute plus 5. Before writing, AcumularBloque5 books the possession time up to
    ''' this event, so the closing block gets the part of the play that falls inside it. A new
    ''' period writes a block sized in whole minutes since the block start, never shorter than the
    ''' booked possession. Within a period, a full 300-second block is written.
    ''' </summary>
    Public Sub CheckIfCambioBloque5(ByVal iEq As Short, ByVal iParteActual As Short, ByVal iMinActual As Short, ByVal iSecActual As Short)

        '======================================================================================================================================

        ' Tarea: Comprueba si ha transcurrido el tiempo de un bloque de 5 y en su caso lo procesa y resetea los valores acumulados y el

        '                       principio del nuevo bloque

        ' Parametros de entrada:  Minuto actual
        '                                        Segundo actual
        ' Parametros de salida: Ninguno

        '=======================================================================================================================================

        ' Minuto actual es superior a Minuto y segundo inicial + 5 minutos

        Dim TiempoBloque As Integer

        Try

            ' On the first call after ResetPosesion5, parte is 0, so the first event of period 1
            ' lands here. At 0:00 TiempoBloque is 0 and GrabarBloqueDe5 writes nothing.
            If iParteActual > Globales.sPosesion5.parte Then

                ' Nueva parte, grabar el bloque activo, limpiar el nuevo bloque y ajustar las variables

                AcumularBloque5(iEq, iMinActual, iSecActual)

                ' Preparar periodo al final de la parte

                TiempoBloque = (iMinActual - Globales.sPosesion5.minuto) * 60


                ' merging the minute of the half-time with the last 5 minutes block
                If TiempoBloque < (Globales.sPosesion5.TPL + Globales.sPosesion5.TPV) Then

                    TiempoBloque = Globales.sPosesion5.TPL + Globales.sPosesion5.TPV

                End If

                GrabarBloqueDe5(TiempoBloque)

                ' The new block starts at the period's nominal first minute, not at the event's
                ' minute, so block minutes keep 5-minute steps from 0, 45, 90 or 105.
                Globales.sPosesion5.parte = iParteActual

                Select Case iParteActual
                    Case 1
                        Globales.sPosesion5.minuto = 0
                    Case 2
                        Globales.sPosesion5.minuto = 45
                    Case 3
                        Globales.sPosesion5.minuto = 90
                    Case 4
                        Globales.sPosesion5.minuto = 105
                    Case Else
                        Globales.sPosesion5.minuto = 0
                End Select

                ' The block tallies restart, and the start mark moves to the current event, so
                ' time before the change is not booked again.
                Globales.sPosesion5.TPL = 0
                Globales.sPosesion5.TPV = 0
                Globales.sPosesion5.TPP = 0
                Globales.sPosesion5.iMinIni = iMinActual
                Globales.sPosesion5.iSecIni = iSecActual

            Else

                ' Only one block closes per call, because minuto advances by 5 once. After a gap
                ' spanning several blocks, the following events close the remaining ones one at a
                ' time, with no possession booked in them.
                If iMinActual >= Globales.sPosesion5.minuto + 5 Then

                    ' Cambio de bloque, grabarlo
                    AcumularBloque5(iEq, iMinActual, iSecActual)
                    GrabarBloqueDe5(300)

                    Globales.sPosesion5.minuto = Globales.sPosesion5.minuto + 5
                    Globales.sPosesion5.TPL = 0
                    Globales.sPosesion5.TPV = 0
                    Globales.sPosesion5.TPP = 0
                    Globales.sPosesion5.iMinIni = iMinActual
                    Globales.sPosesion5.iSecIni = iSecActual

                End If

            End If

        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "CheckIfCambioBloque5: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: CheckIfCambioBloque5: " & ex.ToString)

        End Try


    End Sub
    ''' <summary>
    ''' Writes the block keyed by sPosesion5.parte and minuto, adding a row only when none exists
    ''' and otherwise replacing that row's values. Percentages use integer division over
    ''' TiempoBloque; the share without stopped time is taken over TPL+TPV, or 50/50 when neither
    ''' team had time. Example: TiempoBloque 300, TPL 120 and TPV 90 give stopped time 90, PL 40, PV
    ''' 30, PJP 30, TPLSP 57 and TPVSP 43. Only CL, CV, CLD, CVD and CM are zeroed here;
    ''' CheckIfCambioBloque5 resets TPL, TPV and TPP itself.
    ''' </summary>
    Public Sub GrabarBloqueDe5(ByVal TiempoBloque As Integer)


        '================================================================================================================================

        ' Tarea: Grabar bloque acumulado de 5 minutos. En funcion de si existe o no 
        '                       - Si existe se acumulan los valores al ya existente
        '                       - Si no existe se graba

        ' Parametros de entrada:  Tiempo total que ha durado el bloque actual sin contar los  segundo transcurridos desde el minuto
        '                                         de inicio hasta el de fin
        '                                         
        '                                         
        ' Parametros de salida: Ninguno

        'Atencion. Esta rutina pone a cero las variables globales que actuan como acumuladores del bloque actual

        '=================================================================================================================================

        Dim rs As ADODB.Recordset
        Dim sSql As String

        Try


            ' A TiempoBloque of 0 or less writes nothing and keeps the zone counters for the next
            ' block.
            If TiempoBloque > 0 Then


                sSql = "SELECT  * FROM Posesion5"
                sSql = sSql & " WHERE Parte = " & Trim(Globales.sPosesion5.parte)
                sSql = sSql & " AND Minuto = " & Trim(Globales.sPosesion5.minuto)

                rs = New ADODB.Recordset

                rs.Open(sSql, Globales.bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If rs.EOF Then
                    rs.AddNew()
                    rs!Parte = Globales.sPosesion5.parte
                    rs!Minuto = Globales.sPosesion5.minuto
                End If

                rs!Duracion = TiempoBloque
                rs!TiempoEquipoLocal = Globales.sPosesion5.TPL
                rs!TiempoEquipoVisitante = Globales.sPosesion5.TPV
                rs!TiempoJuegoParado = TiempoBloque - Globales.sPosesion5.TPL - Globales.sPosesion5.TPV
                rs!PL = (Globales.sPosesion5.TPL * 100) \ TiempoBloque
                rs!PV = (Globales.sPosesion5.TPV * 100) \ TiempoBloque
                rs!PJP = 100 - rs!PL - rs!PV


                ' Tiempo de posesion a repartir sin tener en cuenta el tiempo parado
                If (Globales.sPosesion5.TPL + Globales.sPosesion5.TPV) > 0 Then

                    rs!TPLSP = (Globales.sPosesion5.TPL * 100) \ (Globales.sPosesion5.TPL + Globales.sPosesion5.TPV)
                    rs!TPVSP = 100 - rs!TPLSP
                Else
                    rs!TPLSP = 50
                    rs!TPVSP = 50

                End If

                rs!CL = Globales.sPosesion5.CL
                rs!CV = Globales.sPosesion5.CV
                rs!CLD = Globales.sPosesion5.CLD
                rs!CVD = Globales.sPosesion5.CVD
                rs!CM = Globales.sPosesion5.CM
                rs.Update()
                rs.Close()
                rs = Nothing

                Globales.sPosesion5.CL = 0
                Globales.sPosesion5.CV = 0
                Globales.sPosesion5.CLD = 0
                Globales.sPosesion5.CVD = 0
                Globales.sPosesion5.CM = 0

            End If


        Catch ex As Exception
            WriteLogPartido(Globales.FicheroLogPartido, "GrabarBloqueDe5: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: GrabarBloqueDe5: " & ex.ToString)

        End Try


    End Sub
    ''' <summary>
    ''' Books the seconds from the block start mark to the given end into TPL for a slot-0 team or
    ''' TPV for any other team. It then moves the mark to that end, so consecutive calls never count
    ''' the same seconds twice. Example: a mark of 12:40 and an end of 13:05 add 25 seconds; an end
    ''' before the mark adds 0.
    ''' </summary>
    Public Sub AcumularBloque5(ByVal iEqPos As Short, ByVal iMinFin As Short, ByVal iSecFin As Short)

        'Objetivo: 
        '   Asi se actualiza
        'Justo antes de cambiar la posesion del balon, se informa del equipo que la ha tenido.
        'Por otro lado, cada vez que se reciba un evento, se informara acerca de la zona del campo y la banda en que se encuentra el balon

        ' Parametros de entrada:  Minuto y segundo que se toma como final de la actual posesion
        '
        ' Variables globales de salida cambiadas: iSegIni, iMinIni, TPL, TPV.

        ' Parametros de salida: Ninguno


        Dim iTiempo As Integer

        iTiempo = SegundosTranscurridos(Globales.sPosesion5.iMinIni, Globales.sPosesion5.iSecIni, iMinFin, iSecFin)

        If IndiceEquipo(iEqPos) = 0 Then
            Globales.sPosesion5.TPL = Globales.sPosesion5.TPL + iTiempo
        Else
            Globales.sPosesion5.TPV = Globales.sPosesion5.TPV + iTiempo
        End If

        ' Preparar para la proxima llamada

        Globales.sPosesion5.iMinIni = iMinFin
        Globales.sPosesion5.iSecIni = iSecFin

    End Sub

    ''' <summary>
    ''' Zeros the whole block state. ContarJugadasPosesion calls it before its play loop, so a new
    ''' match never starts with the previous match's tallies.
    ''' </summary>
    Public Sub ResetPosesion5()

        Globales.sPosesion5.minuto = 0
        Globales.sPosesion5.parte = 0
        Globales.sPosesion5.iMinIni = 0
        Globales.sPosesion5.iSecIni = 0

        Globales.sPosesion5.TPL = 0
        Globales.sPosesion5.TPP = 0
        Globales.sPosesion5.TPV = 0

        Globales.sPosesion5.CL = 0
        Globales.sPosesion5.CV = 0
        Globales.sPosesion5.CLD = 0
        Globales.sPosesion5.CVD = 0
        Globales.sPosesion5.CM = 0


    End Sub
    ''' <summary>
    ''' Tallies, for the open block, where the ball was at events of the listed types, using the x
    ''' value from GetCoordenadaValue cut at 3333, 6666 and 5000. For thirds, up to 3333 counts as
    ''' the acting team's own third (CLD for slot 0, CVD otherwise), above 6666 the two are swapped,
    ''' and the rest goes to CM. For halves, above 5000 adds CV for slot 0 and CL otherwise, and at
    ''' or below 5000 the reverse. Example: a slot-0 event at x 7000 adds to CVD and CV.
    ''' </summary>
    Public Sub CheckZonaCampoAccion(ByVal XmlNodo As XmlNode)

        '' La L es LEFT - DEF - CAMP - ATA 	El que tienes hasta el centro
        Dim Equipo As Integer
        Dim resAccion As Short
        Dim CoordValor As Integer

        Try


            Select Case XmlNodo.SelectSingleNode("@type_id").Value

                ' Each listed event adds one third count and one half count. A missing or
                ' unreadable attribute stops both tallies for that event, and nothing is logged.
                Case 1, 2, 3, 7, 8, 10, 11, 12, 13, 14, 15, 16, 41, 45, 49, 50, 51, 52, 53, 54, 55, 58, 59, 60, 73
                    Try


                        Equipo = XmlNodo.SelectSingleNode("@team_id").Value
                        resAccion = CInt(XmlNodo.SelectSingleNode("@outcome").Value)
                        CoordValor = GetCoordenadaValue(Trim(XmlNodo.SelectSingleNode("@x").Value))

                        If CoordValor <= 3333 Then
                            ' El balon se encuentra en los primeros 33. cada equipo esta en su primer tercio, su zona defensiva
                            If IndiceEquipo(Equipo) = 0 Then
                                Globales.sPosesion5.CLD = Globales.sPosesion5.CLD + 1
                            Else
                                Globales.sPosesion5.CVD = Globales.sPosesion5.CVD + 1
                            End If

                        ElseIf CoordValor > 6666 Then
                            ' El balon se encuentra en el tercio de ataque
                            If IndiceEquipo(Equipo) = 0 Then
                                Globales.sPosesion5.CVD = Globales.sPosesion5.CVD + 1
                            Else
                                Globales.sPosesion5.CLD = Globales.sPosesion5.CLD + 1
                            End If

                        Else
                            ' El balon se encuentra en el centro
                            Globales.sPosesion5.CM = Globales.sPosesion5.CM + 1
                        End If

                        If CoordValor > 5000 Then
                            ' Ataco mi derecha, la pelota pasa por mi izquierda
                            If IndiceEquipo(Equipo) = 0 Then
                                Globales.sPosesion5.CV = Globales.sPosesion5.CV + 1

                            Else
                                Globales.sPosesion5.CL = Globales.sPosesion5.CL + 1
                            End If


                        Else
                            ' Ataco mi izquierda, la pelota pasa por mi derecha
                            If IndiceEquipo(Equipo) = 0 Then
                                Globales.sPosesion5.CL = Globales.sPosesion5.CL + 1

                            Else
                                Globales.sPosesion5.CV = Globales.sPosesion5.CV + 1
                            End If

                        End If

                    Catch ex As Exception

                    End Try

                Case "2", "4", "5", "6"
                    If resAccion = 1 Then


                        If CoordValor > 5000 Then
                            ' Ataco mi derecha, la pelota pasa por mi izquierda
                            If IndiceEquipo(Equipo) = 0 Then
                                Globales.sPosesion5.CV = Globales.sPosesion5.CV + 1

                            Else
                                Globales.sPosesion5.CL = Globales.sPosesion5.CL + 1
                            End If


                        Else
                            ' Ataco mi izquierda, la pelota pasa por mi derecha
                            If IndiceEquipo(Equipo) = 0 Then
                                Globales.sPosesion5.CL = Globales.sPosesion5.CL + 1
                            Else
                                Globales.sPosesion5.CV = Globales.sPosesion5.CV + 1
                            End If

                        End If


                    End If
            End Select


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the last event and, while the event in hand has a period above 5 and is not type 37,
    ''' steps back one event at a time. The state then comes from that event. Type 30 gives 2 for
    ''' periods 1 to 5 and 0 otherwise; type 37 gives 7 and type 34 gives 0. Any other type maps
    ''' periods 1 to 5 to 1, 3, 4, 5 and 6, and anything else to 0. Example: a period-2 type 1 event
    ''' followed by two period-14 events gives 3.
    ''' </summary>
    Public Function CheckEstadoPartido(ByVal szLogFile As String, ByVal XmlEvs As XmlNodeList, ByVal iNodos As Integer) As Short

        '=========================================================================================================================================
        ' Objetivo:
        '           Comprobar si el partido ha finalizado la primera parte, ha iniciado o finalizado la segunda parte, está en la 
        '           prorroga o en tanda de penaltis.
        '
        ' Recibe:
        '           szLogFile       String      - Fichero de log
        '           XmlEvs		    xmlNodeList - Contiene los nodos correspondientes a EVENT
        '           iNodos          Integer     - Numero de nodos de XmlEvs

        ' Devuelve:
        '           iResEst	    Integer     - Estado del partido, -1 si se produce un error

        '===========================================================================================================================================

        Dim iResEst As Short
        Dim iTypeId As Integer
        Dim infPer As Integer
        Dim infMin As Integer
        Dim iNode As Short
        Dim infSec As Integer
        Dim sMsg As String

        Try

            ' iNodos must be the node count of XmlEvs. A value of 0, or any missing attribute,
            ' ends in the catch and returns -1.
            iTypeId = XmlEvs.Item(iNodos - 1).Attributes("type_id").Value
            infPer = XmlEvs.Item(iNodos - 1).Attributes("period_id").Value
            infMin = XmlEvs.Item(iNodos - 1).Attributes("min").Value
            infSec = XmlEvs.Item(iNodos - 1).Attributes("sec").Value

            ' se recorren hacia arriba los eventos de periodo mayor que 5, hasta llegar a un evento de un periodo de juego
            ' o al codigo 37
            For iNode = iNodos - 2 To 0 Step -1

                ' The exit test uses the event read on the previous pass. If every event has a
                ' period above 5, the loop ends holding the values of index 0.
                If iTypeId = 37 Or infPer <= 5 Then
                    Exit For
                End If

                iTypeId = XmlEvs.Item(iNode).Attributes("type_id").Value
                infPer = XmlEvs.Item(iNode).Attributes("period_id").Value
                infMin = XmlEvs.Item(iNode).Attributes("min").Value
                infSec = XmlEvs.Item(iNode).Attributes("sec").Value

            Next iNode


            Select Case iTypeId
                Case 30
                    Select Case infPer
                        Case 1 : iResEst = 2
                        Case 2 : iResEst = 2
                        Case 3 : iResEst = 2
                        Case 4 : iResEst = 2
                        Case 5 : iResEst = 2
                    End Select

                Case 37
                    iResEst = 7

                Case 34
                    iResEst = 0

                Case Else
                    ' para todos los demás eventos tomo el periodo para definir iResEst
                    ' (tambien para 31 final 1T, 33 final prorroga 1ª parte, 35 final 2T y 36 final prorroga 2ª parte)
                    Select Case infPer
                        Case 1
                            iResEst = 1

                        Case 2
                            iResEst = 3

                        Case 3
                            iResEst = 4

                        Case 4
                            iResEst = 5

                        Case 5
                            iResEst = 6

                        Case Else
                            iResEst = 0

                    End Select

            End Select

            sMsg = "INF: CheckEstadoPartido, reading period and time of last event: GsEstado = " & Trim(iResEst) & ", type_id =  " & Trim(iTypeId) & ", period = " & Trim(infPer)
            sMsg = sMsg & " Min = " & Trim(infMin) & ", Sec = " & Trim(infSec)
            WriteLogPartido(Globales.FicheroLogPartido, sMsg, 2)

        Catch ex As Exception

            WriteLogPartido(Globales.FicheroLogPartido, "ERROR: CheckEstadoPartido, " & ex.ToString, 1)
            iResEst = -1
            iTypeId = 0
            infPer = 0
            infMin = 0
            infSec = 0
        End Try

        CheckEstadoPartido = iResEst


    End Function

    ''' <summary>
    ''' Zeros both chart slots. GrabarDatosGrafico writes these fields as they stand, so counts from
    ''' a previous match carry over unless this runs first.
    ''' </summary>
    Public Sub ResetDatosGrafico()

        Dim i As Short

        For i = 0 To 1
            Globales.strGrafico(i).Goles_1_F = 0
            Globales.strGrafico(i).Goles_2_F = 0
            Globales.strGrafico(i).Goles_Est_F = 0
            Globales.strGrafico(i).Goles_Est_C = 0

            Globales.strGrafico(i).Goles_FD_F = 0
            Globales.strGrafico(i).Goles_FD_C = 0

            Globales.strGrafico(i).Penaltis_F = 0
            Globales.strGrafico(i).Penaltis_M = 0
            Globales.strGrafico(i).Penaltis_C = 0
            Globales.strGrafico(i).Penaltis_E = 0


            Globales.strGrafico(i).TAmarillas_R = 0
            Globales.strGrafico(i).TRojas_R = 0
            Globales.strGrafico(i).TAmarillas_P = 0
            Globales.strGrafico(i).TRojas_P = 0
            Globales.strGrafico(i).Goles_H_F = 0
            Globales.strGrafico(i).Goles_H_C = 0
            Globales.strGrafico(i).Goles_1_C = 0
            Globales.strGrafico(i).Goles_2_C = 0

            Globales.strGrafico(i).FaltasCometidas = 0
            Globales.strGrafico(i).Paradas = 0
            Globales.strGrafico(i).Remates = 0

        Next

    End Sub
    ''' <summary>
    ''' Saves one PartidosFutbol row per team for this match, keyed by idCalElvitra and idEquipoElvitra.
    ''' The save runs only when ServiciosFin contains "EP1". strGrafico(0) goes to the home team's
    ''' row and strGrafico(1) to the visitor's.
    ''' </summary>
    Public Sub GrabarDatosGrafico()


        ' InStr returns the 1-based position of "EP1" or 0, so any occurrence in ServiciosFin
        ' enables the save.
        If InStr(Globales.strF24.ServiciosFin, "EP1") Then

            Dim rs As ADODB.Recordset
            Dim Sql As String

            ' Volcar los datos en partidosFutbol
            Sql = " SELECT * FROM PartidosFutbol"
            Sql = Sql & " WHERE idCalElvitra = " & Trim(Globales.strF24.idParElvitra)
            Sql = Sql & " AND idEquipoElvitra = " & Trim(Globales.strF24.idLocElvitra)

            Try

                rs = New ADODB.Recordset
                rs.Open(Sql, Globales.bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' Insert-or-update: the identifying columns are set only on a new row, while
                ' Jornada and every statistic are overwritten on each call.
                If rs.EOF Then
                    rs.AddNew()
                    rs!idCalElvitra = Globales.strF24.idParElvitra
                    rs!idCompeElvitra = Globales.strF24.idCompeElvitra
                    rs!idSeasonElvitra = Globales.strF24.idSeason
                    rs!idEquipoElvitra = Globales.strF24.idLocElvitra
                    rs!idEquipoLocElvitra = Globales.strF24.idLocElvitra
                    rs!idEquipoVisElvitra = Globales.strF24.idVisElvitra
                    rs!Jornada = Globales.strF24.iJornada
                End If


                rs!Jornada = Globales.strF24.iJornada

                rs!GolesMarcados_1P = Globales.strGrafico(0).Goles_1_F
                rs!GolesMarcados_2P = Globales.strGrafico(0).Goles_2_F
                rs!GolesEncajados_1P = Globales.strGrafico(0).Goles_1_C
                rs!GolesEncajados_2P = Globales.strGrafico(0).Goles_2_C
                rs!GolesMarcados_Cabeza = Globales.strGrafico(0).Goles_H_F
                rs!GolesEncajados_Cabeza = Globales.strGrafico(0).Goles_H_C
                rs!GolesMarcados_Falta = Globales.strGrafico(0).Goles_FD_F
                rs!GolesEncajados_Falta = Globales.strGrafico(0).Goles_FD_C
                rs!GolesMarcados_Estrategia = Globales.strGrafico(0).Goles_Est_F
                rs!GolesEncajados_Estrategia = Globales.strGrafico(0).Goles_Est_C

                rs!PenaltisFavor_Marcados = Globales.strGrafico(0).Penaltis_M
                rs!PenaltisFavor_Lanzados = Globales.strGrafico(0).Penaltis_F
                rs!PenaltisContra_Lanzados = Globales.strGrafico(0).Penaltis_C
                rs!PenaltisContra_Marcados = Globales.strGrafico(0).Penaltis_E

                rs!TarjetasAmarillas = Globales.strGrafico(0).TAmarillas_R
                rs!TarjetasAmarillasRival = Globales.strGrafico(0).TAmarillas_P
                rs!TarjetasRojas = Globales.strGrafico(0).TRojas_R
                rs!TarjetasRojasRival = Globales.strGrafico(0).TRojas_P
                rs!Paradas = Globales.strGrafico(0).Paradas
                rs!FaltasCometidas = Globales.strGrafico(0).FaltasCometidas
                rs!RematesRealizados = Globales.strGrafico(0).Remates
                rs.Update()
                rs.Close()
                rs = Nothing


                ' Volcar los datos en partidosFutbol
                Sql = " SELECT * FROM PartidosFutbol"
                Sql = Sql & " WHERE idCalElvitra = " & Trim(Globales.strF24.idParElvitra)
                Sql = Sql & " AND idEquipoElvitra = " & Trim(Globales.strF24.idVisElvitra)

                ' The visitor's row follows the same steps with slot 1. A failure in the home
                ' write skips it, because both writes share one Try.
                rs = New ADODB.Recordset

                rs.Open(Sql, Globales.bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If rs.EOF Then
                    rs.AddNew()
                    rs!idCalElvitra = Globales.strF24.idParElvitra
                    rs!idCompeElvitra = Globales.strF24.idCompeElvitra
                    rs!idSeasonElvitra = Globales.strF24.idSeason
                    rs!idEquipoElvitra = Globales.strF24.idVisElvitra
                    rs!idEquipoLocElvitra = Globales.strF24.idLocElvitra
                    rs!idEquipoVisElvitra = Globales.strF24.idVisElvitra
                End If

                rs!Jornada = Globales.strF24.iJornada

                rs!GolesMarcados_1P = Globales.strGrafico(1).Goles_1_F
                rs!GolesMarcados_2P = Globales.strGrafico(1).Goles_2_F
                rs!GolesEncajados_1P = Globales.strGrafico(1).Goles_1_C
                rs!GolesEncajados_2P = Globales.strGrafico(1).Goles_2_C
                rs!GolesMarcados_Cabeza = Globales.strGrafico(1).Goles_H_F
                rs!GolesEncajados_Cabeza = Globales.strGrafico(1).Goles_H_C
                rs!GolesMarcados_Falta = Globales.strGrafico(1).Goles_FD_F
                rs!GolesEncajados_Falta = Globales.strGrafico(1).Goles_FD_C
                rs!GolesMarcados_Estrategia = Globales.strGrafico(1).Goles_Est_F
                rs!GolesEncajados_Estrategia = Globales.strGrafico(1).Goles_Est_C

                rs!PenaltisFavor_Marcados = Globales.strGrafico(1).Penaltis_M
                rs!PenaltisFavor_Lanzados = Globales.strGrafico(1).Penaltis_F
                rs!PenaltisContra_Lanzados = Globales.strGrafico(1).Penaltis_C
                rs!PenaltisContra_Marcados = Globales.strGrafico(1).Penaltis_E

                rs!TarjetasAmarillas = Globales.strGrafico(1).TAmarillas_R
                rs!TarjetasAmarillasRival = Globales.strGrafico(1).TAmarillas_P
                rs!TarjetasRojas = Globales.strGrafico(1).TRojas_R
                rs!TarjetasRojasRival = Globales.strGrafico(1).TRojas_P
                rs!Paradas = Globales.strGrafico(1).Paradas
                rs!FaltasCometidas = Globales.strGrafico(1).FaltasCometidas
                rs!RematesRealizados = Globales.strGrafico(1).Remates
                rs.Update()
                rs.Close()
                rs = Nothing


            Catch ex As Exception
                WriteLogPartido(Globales.FicheroLogPartido, "GrabartDatosGrafico: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error Grabando datos de partido para Gráficos, " & Globales.strF24.PartidoActivo, "Error: GrabartDatosGrafico: " & ex.ToString)

            End Try

        End If


    End Sub
End Module

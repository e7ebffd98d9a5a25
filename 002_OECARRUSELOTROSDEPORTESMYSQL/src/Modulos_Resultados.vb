' Decides who goes through in knockout ties and play-off series by comparing scores against
' finished rows of the Calendario table, read over the bdMySQL ADODB connection. Each function
' reports "L" for the home side of the current match, "V" for the visitor and "?" when nothing is
' decided. The two-leg check rebuilds the aggregate from the first leg, then falls back to away
' goals and then penalties. The series check counts wins across the current and earlier rounds
' and, once a side reaches NRO_VICTORIAS, sets idEstado to 100 on the pair's unplayed later
' rounds. Query text is built in the shared sql variable.
Option Strict Off
Option Explicit On
Module Modulos_Resultados
    ''' <summary>
    ''' Single-match verdict with no database access: a draw keeps the initial "?", so 2-2 gives "?"
    ''' and 3-1 gives "L".
    ''' </summary>
    Public Function Poner_Clasificado_Eliminatoria(ByVal iResLoc As Short, ByVal iResVis As Short) As String
        Dim sResultado As String

        'Inicializo resultado desconocido
        sResultado = "?"

        Select Case iResLoc
            Case Is > iResVis
                sResultado = "L"
            Case Is = iResVis
                'Empate
            Case Else
                sResultado = "V"
        End Select

        Poner_Clasificado_Eliminatoria = sResultado

    End Function
    ''' <summary>
    ''' Second-leg verdict for idLoc against idVis. The first leg is looked up with the teams
    ''' swapped, because the current visitor hosted it. iResParLoc and iResParVis are added to that
    ''' leg's ResL and ResV columns for the penalty tie-break. If no finished first leg is found,
    ''' the initial "?" is returned.
    ''' </summary>
    Public Function Comprobar_Resultado_Jornada_Ida(ByVal iCom As Integer, ByVal iFas As Short, ByVal idLoc As Integer, ByVal idVis As Integer, ByVal iResLoc As Short, ByVal iResVis As Short, ByVal iResParLoc As Short, ByVal iResParVis As Short) As String
        Dim iResultadoJornadaIdaLoc As Integer
        Dim iResultadoJornadaIdaVis As Integer
        Dim rsResultadoJornadaIda As ADODB.Recordset
        Dim sResultado As String
        Dim iResParVisTotal As Short
        Dim iResParLocTotal As Short
        Dim i As Short

        iResParVisTotal = 0
        iResParLocTotal = 0

        'Inicializo resultado desconocido
        sResultado = "?"

        ' Only a row with Jornada 1 and idEstado 7 counts as the first leg, and only the first
        ' matching row is read.
        sql = "SELECT * FROM Calendario "
        sql = sql & "  WHERE idCompe  = " & Trim(iCom)
        sql = sql & "    AND CodFase  = " & Trim(iFas)
        sql = sql & "    AND Jornada  = 1"
        sql = sql & "    AND idEstado = 7"
        sql = sql & "    AND idLoc = " & Trim(idVis)
        sql = sql & "    AND idVis = " & Trim(idLoc)

        rsResultadoJornadaIda = New ADODB.Recordset
        rsResultadoJornadaIda.Open(sql, bdMySQL)

        If Not rsResultadoJornadaIda.EOF Then
            iResultadoJornadaIdaLoc = rsResultadoJornadaIda.Fields("resLoc").Value
            iResultadoJornadaIdaVis = rsResultadoJornadaIda.Fields("resVis").Value

            '10.04.2018
            ' Se añade la comprobacion de goles fuera siempre y cuando no sea el ultimo partido
            ' iResultadoJornadaIdaLoc + iResVis is the visitor's aggregate: more than the home
            ' side's gives "V".
            Select Case iResultadoJornadaIdaLoc + iResVis
                Case Is > iResultadoJornadaIdaVis + iResLoc
                    sResultado = "V"
                Case Is < iResultadoJornadaIdaVis + iResLoc
                    sResultado = "L"

                Case Else
                    'Empate en el global---> Comprobar goles fuera
                    Select Case iResultadoJornadaIdaVis
                        Case Is > iResVis
                            sResultado = "L"
                        Case Is < iResVis
                            sResultado = "V"
                        Case Is = iResVis
                            ' Empate a goles fuera iResVis == iResultadoJornadaIdaVis
                            ' Comprobar resultados de penaltis
                            ' Primero Sumar penaltis de la jornada
                            iResParVisTotal = iResParVis
                            iResParLocTotal = iResParLoc

                            For i = 1 To 5 'Deben ser 5
                                ' The first-leg host is the current visitor, so that leg's ResL1
                                ' to ResL5 go to the visitor's total and ResV1 to ResV5 go to the
                                ' home team's total.
                                iResParVisTotal = iResParVisTotal + rsResultadoJornadaIda.Fields("ResL" & Trim$(i)).Value
                                iResParLocTotal = iResParLocTotal + rsResultadoJornadaIda.Fields("ResV" & Trim$(i)).Value
                            Next i

                            'Comprobar global penaltis
                            Select Case iResParVisTotal
                                Case Is > iResParLocTotal
                                    sResultado = "V"
                                Case Is < iResParLocTotal
                                    sResultado = "L"
                            End Select

                    End Select
            End Select
        End If

        ' The recordset is closed whether or not a first leg was found.
        rsResultadoJornadaIda.Close()
        rsResultadoJornadaIda = Nothing

        Comprobar_Resultado_Jornada_Ida = sResultado

    End Function
    ''' <summary>
    ''' Best-of series check. It counts wins from the current match and from every earlier finished
    ''' round between the two teams, in either home/away order, into the shared iVictoriasLoc and
    ''' iVictoriasVis counters.
    ''' </summary>
    Public Function Comprobar_Victorias_PlayOff(ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short, ByVal idLoc As Integer, ByVal idVis As Integer, ByVal iResLoc As Short, ByVal iResVis As Short) As String
        Dim sGanador As String
        Dim rs As ADODB.Recordset
        Dim iResultadoLoc As Integer
        Dim iResultadoVis As Integer

        Comprobar_Victorias_PlayOff = "?"

        ' The counters are shared, so they are zeroed on each call; a draw in the current match
        ' then adds to neither.
        iVictoriasLoc = 0
        iVictoriasVis = 0

        'Comprobar el ultimo resultado puede ser de su jornada
        Select Case iResLoc
            Case Is > iResVis
                iVictoriasLoc = iVictoriasLoc + 1
            Case Is < iResVis
                iVictoriasVis = iVictoriasVis + 1
        End Select

        ' Saber el numero de victorias mia y contraria
        sql = "SELECT * FROM Calendario "
        sql = sql & "  WHERE idCompe  = " & Trim(iCom)
        sql = sql & "    AND CodFase  = " & Trim(iFas)
        sql = sql & "    AND Jornada  < " & Trim(iJor)
        sql = sql & "    AND idEstado = 7"
        sql = sql & "    AND ((idLoc = " & Trim(idLoc) & " AND idVis = " & Trim(idVis) & ")"
        sql = sql & "      OR (idLoc = " & Trim(idVis) & " AND idvis = " & Trim(idLoc) & "))"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        While Not rs.EOF
            ' For earlier rounds, the PenLoc and PenVis columns are added to the score before the
            ' comparison.
            iResultadoLoc = rs.Fields("resLoc").Value + rs.Fields("PenLoc").Value
            iResultadoVis = rs.Fields("resVis").Value + rs.Fields("PenVis").Value
            ' Each row is mapped back to the parameter teams: when idLoc hosted the row, a home
            ' win counts for idLoc, otherwise for idVis. For example, a row hosted by idVis ending
            ' 1-2 credits iVictoriasLoc. An equal total goes to that row's visitor.
            If rs.Fields("idLoc").Value = idLoc Then
                If iResultadoLoc > iResultadoVis Then
                    iVictoriasLoc = iVictoriasLoc + 1
                Else
                    iVictoriasVis = iVictoriasVis + 1
                End If
            Else
                If iResultadoLoc > iResultadoVis Then
                    iVictoriasVis = iVictoriasVis + 1
                Else
                    iVictoriasLoc = iVictoriasLoc + 1
                End If
            End If

            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        'Saber si hay mayoria de victorias de algun equipo
        sGanador = "?"

        If iVictoriasLoc >= NRO_VICTORIAS Then
            sGanador = "L"
        End If

        ' This check runs after the home one, so if both counters reach NRO_VICTORIAS the result
        ' is "V".
        If iVictoriasVis >= NRO_VICTORIAS Then
            sGanador = "V"
        End If
        ' The return value is fixed here; the block below only changes the database.
        Comprobar_Victorias_PlayOff = sGanador
        ' Eliminar jornadas posteriores que ya no se van a disputar
        Select Case sGanador
            Case "L", "V"
                'Ver que partidos hay hasta el final para quitar
                sql = "SELECT * FROM Calendario "
                sql = sql & "  WHERE idCompe  = " & Trim(iCom)
                sql = sql & "    AND CodFase  = " & Trim(iFas)
                ' Only later rounds still at idEstado 0 are changed, so finished or already
                ' dropped rounds keep their state.
                sql = sql & "    AND Jornada  > " & Trim(iJor)
                sql = sql & "    AND idEstado = 0"
                sql = sql & "    AND ((idLoc = " & Trim(idLoc) & " AND idVis = " & Trim(idVis) & ")"
                sql = sql & "      OR (idLoc = " & Trim(idVis) & " AND idvis = " & Trim(idLoc) & "))"

                rs = New ADODB.Recordset
                ' The dynamic cursor with optimistic locking lets each row be edited and saved in
                ' place through Update.
                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                While Not rs.EOF
                    rs.Fields("idEstado").Value = 100
                    rs.Update()
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
        End Select


    End Function
End Module

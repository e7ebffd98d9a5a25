' Loads one XML results feed into the shared estr_F26 array, one slot per result element, and logs
' each step through Grabar_Log_Carga_Xml. Leer_Xml_F26 drives the load. For each result it fills
' the match attributes and tries to find the game in the calendar. Only for games that are found
' does it walk the home and away team nodes for score, team id, red cards, goals and shoot-out
' goals. The three attribute readers write into the entry picked by the shared indices indF26 plus
' indF26Card, indF26Gol or indF26Pen, so the caller must raise the matching counter before each
' call. Each reader also turns the feed's period name and minute into a period code and a minute
' counted from the start of that period.
Imports System.Xml

Module Modulos_Carrusel_F26_CargaXml


    ''' <summary>
    ''' Document of the current load; a new one replaces it on each call to Leer_Xml_F26.
    ''' </summary>
    Dim xmlFile As XmlDocument
    ''' <summary>
    ''' Node lists kept at module level. xmlTeams is written both by Leer_Xml_F26 and by
    ''' Leer_Atributos_Results_Xml_F26; this works only because the caller assigns it again after
    ''' that reader returns.
    ''' </summary>
    Dim xmlLive, xmlResults, xmlTeams, xmlEquipo, xmlScorers, xmlPlayers, xmlBookings As XmlNodeList

    ''' <summary>
    ''' Returns RET_XML_ERROR when the file cannot be loaded and RET_XML_OK after all result
    ''' elements are walked. Only the Load is wrapped in Try, so other failures, such as non-numeric
    ''' score text or a missing results element, raise out of the function. On return indF26 holds
    ''' the number of result elements read, including those that were skipped.
    ''' </summary>
    Public Function Leer_Xml_F26(ByVal sFic As String) As Short

        Dim id_Competicion As Integer

        xmlFile = New XmlDocument

        Try
            xmlFile.Load(sFic)
        Catch ex As Exception
            ' Returns before the arrays are resized, so estr_F26, datos_Partido and indF26 keep
            ' whatever an earlier load left in them.
            Leer_Xml_F26 = RET_XML_ERROR
            Exit Function
        End Try

        ' Indices from 1 up to the result count (at least 50 slots) are used and slot 0 is left
        ' empty, since indF26 is raised before each write.
        Dim iMaxF26 As Integer = Math.Max(50, xmlFile.SelectNodes("feed/content.item/content.body/results/result").Count)
        ' ReDim without Preserve drops every entry of the previous load, here and for
        ' datos_Partido.
        ReDim estr_F26(iMaxF26)
        ReDim datos_Partido(iMaxF26)
        indF26 = 0
        ' Team side index: 1 for home-team and 2 for away-team; slot 0 of game_teams stays unused.
        Dim equ As Short
        Dim i, j, k, m, n As Integer

        Grabar_Log_Carga_Xml(sFic, "............................ carga " & sFic)

        'Competicion 
        xmlResults = xmlFile.SelectNodes("feed/content.item/content.body/results")
        ' Only the first results element is read. Its comp-id text is converted implicitly to
        ' Integer and copied into every slot below, and a feed without that element or attribute
        ' raises here.
        id_Competicion = xmlResults.Item(0).SelectSingleNode("@comp-id").Value

        'Resultados 
        xmlResults = xmlFile.SelectNodes("feed/content.item/content.body/results/result")
        For i = 0 To xmlResults.Count - 1

            ' The slot index is raised before any check, so a skipped result still takes a slot
            ' and keeps the fields already written into it.
            indF26 = indF26 + 1
            estr_F26(indF26).file_name = sFic
            ' game_teams must exist before the results reader runs, because that reader stores
            ' team ids into entries 1 and 2.
            ReDim estr_F26(indF26).game_teams(2)
            estr_F26(indF26).compe_id = id_Competicion

            ' Fills game_id, period, status and team ids of the slot at indF26.
            Leer_Atributos_Results_Xml_F26(xmlResults.Item(i), sFic)
            'ver partido si joga a les nostres competicions
            'Si no tenim resultat no el busquem per no tenir lagunes de partits i resultats
            If estr_F26(indF26).game_id = -1 Then
                Continue For
            End If
            ' The match result lands in datos_Partido at the same index. An idCal of zero or below
            ' means the game was not found, and its team data is not read.
            Buscar_Partido_en_Calendario(indF26)
            If datos_Partido(indF26).idCal <= 0 Then
                ' An unmatched game is logged and skipped, so its slot has match fields but no
                ' scores, cards or goals.
                Grabar_Log_Carga_Xml(sFic, vbTab & "idCalElvitra=DESCONOCIDO (partido sin casar)")
                Continue For
            End If
            Grabar_Log_Carga_Xml(sFic, vbTab & "idCal = " & Trim(datos_Partido(indF26).idCal) & " idCompe = " & Trim(datos_Partido(indF26).idCompe))

            'Equipos
            xmlTeams = xmlResults.Item(i).ChildNodes
            For j = 0 To xmlTeams.Count - 1

                Select Case xmlTeams.Item(j).Name

                    Case "home-team" : equ = 1
                    Case "away-team" : equ = 2
                    Case Else : Continue For

                End Select

                ' These counters are per team: they restart for each side and are the indices the
                ' attribute readers write to, so slot 0 of each list stays empty.
                indF26Gol = 0
                indF26Pen = 0
                indF26Card = 0
                ' Totals are cleared so a team without scorers or bookings ends with zero.
                estr_F26(indF26).game_teams(equ).team_total = 0
                estr_F26(indF26).game_teams(equ).team_total_red = 0
                estr_F26(indF26).game_teams(equ).team_red_card = 0

                xmlEquipo = xmlTeams.Item(j).ChildNodes
                For k = 0 To xmlEquipo.Count - 1

                    'Tarjetas rojas
                    Select Case xmlEquipo.Item(k).Name

                        Case "bookings"
                            xmlBookings = xmlEquipo.Item(k).ChildNodes
                            ' Gives 21 slots, indices 0 to 20. ReDim clears any cards from an
                            ' earlier bookings element of the same team.
                            ReDim estr_F26(indF26).game_teams(equ).team_cards(20)
                            For m = 0 To xmlBookings.Count - 1

                                Select Case xmlBookings.Item(m).Name
                                    Case "red-card"
                                        ' The counter is raised before the reader call so the
                                        ' reader and the name/code loop below both write the same
                                        ' new card entry.
                                        indF26Card = indF26Card + 1
                                        ' Reads the timestamp, period, minute and type attributes
                                        ' into that card.
                                        Leer_Atributos_Tarjetas_Xml_F26(xmlBookings.Item(m), equ, sFic)
                                        xmlPlayers = xmlBookings.Item(m).ChildNodes

                                        For n = 0 To xmlPlayers.Count - 1
                                            Select Case xmlPlayers.Item(n).Name
                                                Case "player-name"
                                                    estr_F26(indF26).game_teams(equ).team_cards(indF26Card).card_player_name = xmlPlayers.Item(n).InnerText
                                                Case "player-code"
                                                    ' An empty player-code is logged and stored as -1;
                                                    ' non-numeric text makes CInt raise.
                                                    If Trim(xmlPlayers.Item(n).InnerText) <> "" Then
                                                        estr_F26(indF26).game_teams(equ).team_cards(indF26Card).card_player_id = CInt(xmlPlayers.Item(n).InnerText)
                                                    Else
                                                        Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "player-code=DESCONOCIDO")
                                                        estr_F26(indF26).game_teams(equ).team_cards(indF26Card).card_player_id = -1
                                                    End If
                                            End Select
                                        Next

                                End Select

                            Next

                            ' Both fields get the number of red-card elements; other children of
                            ' bookings are not counted.
                            estr_F26(indF26).game_teams(equ).team_total_red = indF26Card
                            estr_F26(indF26).game_teams(equ).team_red_card = indF26Card

                        Case "scorers"
                            xmlScorers = xmlEquipo.Item(k).ChildNodes
                            ' Regular goals and shoot-out goals get separate lists of 21 slots
                            ' each, counted by indF26Gol and indF26Pen.
                            ReDim estr_F26(indF26).game_teams(equ).team_goal(20)
                            ReDim estr_F26(indF26).game_teams(equ).team_pen_goal(20)

                            For m = 0 To xmlScorers.Count - 1
                                Select Case xmlScorers.Item(m).Name
                                    Case "scorer"
                                        Dim Periodo As String
                                        ' GetAttribute returns an empty string when the period
                                        ' attribute is absent.
                                        Periodo = CType(xmlScorers.Item(m), XmlElement).GetAttribute("period")
                                        ' A scorer without a period, or with ShootOut, goes to the
                                        ' shoot-out list. For example, period="SecondHalf" goes to
                                        ' team_goal while period="ShootOut" goes to team_pen_goal.
                                        If Periodo = "" OrElse Periodo = "ShootOut" Then
                                            indF26Pen = indF26Pen + 1
                                            ' The penalty reader writes into
                                            ' team_pen_goal(indF26Pen).
                                            Leer_Atributos_Penaltis_Xml_F26(xmlScorers.Item(m), equ, sFic)
                                            xmlPlayers = xmlScorers.Item(m).ChildNodes

                                            For n = 0 To xmlPlayers.Count - 1
                                                Select Case xmlPlayers.Item(n).Name

                                                    Case "player-name"
                                                        estr_F26(indF26).game_teams(equ).team_pen_goal(indF26Pen).goal_player_name = xmlPlayers.Item(n).InnerText
                                                    Case "player-code"
                                                        If Trim(xmlPlayers.Item(n).InnerText) <> "" Then
                                                            estr_F26(indF26).game_teams(equ).team_pen_goal(indF26Pen).goal_player_id = CInt(xmlPlayers.Item(n).InnerText)
                                                        Else
                                                            Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "player-code=DESCONOCIDO")
                                                            estr_F26(indF26).game_teams(equ).team_pen_goal(indF26Pen).goal_player_id = -1
                                                        End If

                                                End Select
                                            Next
                                        Else
                                            indF26Gol = indF26Gol + 1
                                            ' The scorer reader writes into team_goal(indF26Gol).
                                            Leer_Atributos_Scorers_Xml_F26(xmlScorers.Item(m), equ, sFic)
                                            xmlPlayers = xmlScorers.Item(m).ChildNodes

                                            For n = 0 To xmlPlayers.Count - 1
                                                Select Case xmlPlayers.Item(n).Name

                                                    Case "player-name"
                                                        estr_F26(indF26).game_teams(equ).team_goal(indF26Gol).goal_player_name = xmlPlayers.Item(n).InnerText
                                                    Case "player-code"
                                                        If Trim(xmlPlayers.Item(n).InnerText) <> "" Then
                                                            estr_F26(indF26).game_teams(equ).team_goal(indF26Gol).goal_player_id = CInt(xmlPlayers.Item(n).InnerText)
                                                        Else
                                                            Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "player-code=DESCONOCIDO")
                                                            estr_F26(indF26).game_teams(equ).team_goal(indF26Gol).goal_player_id = -1
                                                        End If

                                                End Select
                                            Next
                                        End If
                                End Select

                            Next

                        ' team-code is matched only so that it is ignored; team-id below is the id
                        ' that is stored.
                        Case "team-code"

                        Case "team-name"
                            ' team_total set right after this reflects only the goals counted so
                            ' far in child order; the assignment after the loop gives the final
                            ' count.
                            estr_F26(indF26).game_teams(equ).team_name = xmlEquipo.Item(k).InnerText
                            'Finales
                            estr_F26(indF26).game_teams(equ).team_total = indF26Gol
                            Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "team-name = " & Trim(estr_F26(indF26).game_teams(equ).team_name))

                        Case "score"
                            ' Empty score text becomes 0; otherwise CShort converts it and raises
                            ' on non-numeric text.
                            If Trim(xmlEquipo.Item(k).InnerText) <> "" Then
                                estr_F26(indF26).game_teams(equ).team_score = CShort(xmlEquipo.Item(k).InnerText)
                            Else
                                estr_F26(indF26).game_teams(equ).team_score = 0
                            End If

                        ' pen_score follows the same rule, e.g. "4" gives 4 and "" gives 0.
                        Case "pen_score"
                            If Trim(xmlEquipo.Item(k).InnerText) <> "" Then
                                estr_F26(indF26).game_teams(equ).team_pen_score = CShort(xmlEquipo.Item(k).InnerText)
                            Else
                                estr_F26(indF26).game_teams(equ).team_pen_score = 0
                            End If

                        ' Overwrites the team id the results reader took from the same team-id
                        ' node; empty text is logged and stored as -1.
                        Case "team-id"
                            If Trim(xmlEquipo.Item(k).InnerText) <> "" Then
                                estr_F26(indF26).game_teams(equ).team_id = CInt(xmlEquipo.Item(k).InnerText)
                            Else
                                Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "team-id=DESCONOCIDO")
                                estr_F26(indF26).game_teams(equ).team_id = -1
                            End If

                    End Select
                Next

                ' Final goal count, with regular goals only; shoot-out goals are kept apart in
                ' team_pen_goal.
                estr_F26(indF26).game_teams(equ).team_total = indF26Gol

                xmlEquipo = Nothing

            Next

            xmlTeams = Nothing

        Next

        xmlResults = Nothing

        Grabar_Log_Carga_Xml(sFic, "............................ FIN carga " & sFic)

        ' Reached only when every result was walked without an exception.
        Leer_Xml_F26 = RET_XML_OK

    End Function

    ''' <summary>
    ''' Fills card indF26Card of team iEqu in slot indF26 from the booking element's attributes and
    ''' returns 0. The caller must have raised indF26Card and sized team_cards first. Attribute
    ''' order does not matter here, because the minute conversion runs only after all attributes are
    ''' read.
    ''' </summary>
    Public Function Leer_Atributos_Tarjetas_Xml_F26(ByVal xmlItems As XmlElement, ByVal iEqu As Short, ByVal sFic As String) As Short

        Leer_Atributos_Tarjetas_Xml_F26 = 0

        Dim i As Integer

        If xmlItems.Attributes.Count > 0 Then
            For i = 0 To xmlItems.Attributes.Count - 1
                Select Case xmlItems.Attributes.Item(i).Name
                    Case "goal-timestamp"
                        ' The card timestamp is taken from an attribute named goal-timestamp.
                        estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timestamp = xmlItems.Attributes(i).Value
                        'Procesem el periode
                    Case "period"
                        ' Period names here have no spaces. An unlisted name leaves card_periodGS
                        ' unchanged, while card_period still stores the raw text.
                        Select Case xmlItems.Attributes(i).Value
                            Case "FirstHalf"
                                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_periodGS = 1
                            Case "SecondHalf"
                                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_periodGS = 2
                            Case "ExtraFirstHalf"
                                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_periodGS = 3
                            Case "ExtraSecondHalf"
                                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_periodGS = 4
                            Case "ShootOut"
                                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_periodGS = 5
                        End Select
                        estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_period = xmlItems.Attributes(i).Value

                    Case "time"
                        If Trim(xmlItems.Attributes(i).Value) <> "" Then
                            ' An empty minute is logged and stored as 0; non-numeric text makes
                            ' CShort raise.
                            estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_time = CShort(xmlItems.Attributes(i).Value)
                        Else
                            Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "time=DESCONOCIDO")
                            estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_time = 0
                        End If

                    Case "type"
                        estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_type = xmlItems.Attributes(i).Value
                        ' card_typeGS is 2 for every type value; the raw type goes to card_type.
                        estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_typeGS = 2

                End Select
            Next
        End If

        ' calculem el temps del gols, si va a la part 1a restem 0
        '                                         ,, 2a restem 45
        ' Per ampliacions el temps de l'XML comença amb els minuts de la segona (30 la 3a i 15 la 4a) per tant tornem a restar 45 i 60 per deixarho sobre la primera
        ' Els penales canviem la manera de pintar-los per codi de partit
        Select Case estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_periodGS
            ' Turns the feed minute into a minute within the period. For example, a card at 67 in
            ' SecondHalf gives 22, at 95 in ExtraFirstHalf gives 5, and at 110 in ExtraSecondHalf
            ' gives 5; shoot-out and unknown periods give 0.
            Case 1
                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timeGS = estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_time
            Case 2
                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timeGS = estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_time - 45
            Case 3
                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timeGS = estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_time - 90
            Case 4
                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timeGS = estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_time - 105
            Case 5
                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timeGS = 0
            Case Else
                estr_F26(indF26).game_teams(iEqu).team_cards(indF26Card).card_timeGS = 0
        End Select

    End Function

    ''' <summary>
    ''' Fills game_id, game_period, game_periodGS, game_status, game_statusGS and both team ids of
    ''' slot indF26 from the result element, and always returns 0. Attributes are handled in
    ''' document order. The LIVE branch of match-status reads game_period, so period has to come
    ''' before match-status for a LIVE game to get a status code.
    ''' </summary>
    Public Function Leer_Atributos_Results_Xml_F26(ByVal xmlItems As XmlElement, ByVal sFic As String) As Short

        Leer_Atributos_Results_Xml_F26 = 0
        Dim i As Integer

        If xmlItems.Attributes.Count > 0 Then
            For i = 0 To xmlItems.Attributes.Count - 1
                Select Case xmlItems.Attributes.Item(i).Name
                    Case "game-id"
                        If Trim(xmlItems.Attributes(i).Value) <> "" Then
                            ' Non-numeric game-id text makes CInt raise; an empty value becomes
                            ' -1, which makes the caller skip the result.
                            estr_F26(indF26).game_id = CInt(xmlItems.Attributes(i).Value)
                        Else
                            Grabar_Log_Carga_Xml(sFic, vbTab & "game-id=DESCONOCIDO")
                            estr_F26(indF26).game_id = -1
                        End If
                        Grabar_Log_Carga_Xml(sFic, vbTab & "game-id = " & Trim(estr_F26(indF26).game_id))
                    Case "period"

                        ' Reset first so PreMatch, PostMatch and names not listed end with period
                        ' code 0.
                        estr_F26(indF26).game_periodGS = 0

                        Select Case xmlItems.Attributes(i).Value
                            Case "PreMatch"
                                'No seran canviats al XML per gestio del GS 
                            Case "First Half"
                                estr_F26(indF26).game_periodGS = 1
                            ' Half Time keeps the code of the half just played, e.g. Half Time
                            ' gives 1 and Extra Half Time gives 3.
                            Case "Half Time"
                                estr_F26(indF26).game_periodGS = 1
                            Case "Second Half"
                                estr_F26(indF26).game_periodGS = 2
                            Case "Extra Time"
                                estr_F26(indF26).game_periodGS = 2
                            Case "Extra First Half"
                                estr_F26(indF26).game_periodGS = 3
                            Case "Extra Half Time"
                                estr_F26(indF26).game_periodGS = 3
                            Case "Extra Second Half"
                                estr_F26(indF26).game_periodGS = 4
                            ' Full Time and Extra Time map to 2, the same code as Second Half.
                            Case "Full Time"
                                estr_F26(indF26).game_periodGS = 2
                            Case "Penalty Shootout"
                                estr_F26(indF26).game_periodGS = 5
                            Case "PostMatch"
                            Case "Abandoned"
                                estr_F26(indF26).game_periodGS = 0
                        End Select
                        estr_F26(indF26).game_period = xmlItems.Attributes(i).Value
                    Case "match-status"
                        ' canviar la forma de pintar el status de partido, igual que GS
                        estr_F26(indF26).game_status = xmlItems.Attributes(i).Value
                        ' Status values not listed leave game_statusGS as it was.
                        Select Case xmlItems.Attributes(i).Value
                            Case "FULL"
                                estr_F26(indF26).game_statusGS = 7
                            Case "LIVE"
                                Select Case estr_F26(indF26).game_period
                                    ' PreMatch while LIVE is shown as the first half: status 1,
                                    ' and the period code is raised from 0 to 1.
                                    Case "PreMatch" : estr_F26(indF26).game_statusGS = 1 : estr_F26(indF26).game_periodGS = 1
                                    Case "First Half" : estr_F26(indF26).game_statusGS = 1
                                    Case "Half Time" : estr_F26(indF26).game_statusGS = 2
                                    Case "Second Half" : estr_F26(indF26).game_statusGS = 3
                                    Case "Extra Time" : estr_F26(indF26).game_statusGS = 4
                                    Case "Extra First Half" : estr_F26(indF26).game_statusGS = 4
                                    Case "Extra Half Time" : estr_F26(indF26).game_statusGS = 4
                                    Case "Extra Second Half" : estr_F26(indF26).game_statusGS = 5
                                    ' Full Time while LIVE gets status 3, the second-half code,
                                    ' whereas a FULL status gives 7.
                                    Case "Full Time" : estr_F26(indF26).game_statusGS = 3
                                    Case "Penalty Shootout" : estr_F26(indF26).game_statusGS = 6
                                    Case "PostMatch" : estr_F26(indF26).game_statusGS = 7
                                    Case "Abandoned" : estr_F26(indF26).game_statusGS = 8
                                End Select
                            Case "HALF-TIME"
                                estr_F26(indF26).game_statusGS = 2
                            Case "PRE-MATCH"
                                estr_F26(indF26).game_statusGS = 0
                            Case "POSTPONED"
                                estr_F26(indF26).game_statusGS = 9
                            Case "ABANDONED"
                                estr_F26(indF26).game_statusGS = 8
                        End Select
                        'Busca els equips amb els seus codis 
                        Try
                            ' Team ids are read from child nodes here, before the team loop in the
                            ' caller overwrites them. If a node is missing, xmlTeams(0) is Nothing
                            ' and the exception is swallowed, leaving the ids unset; this block
                            ' runs once per match-status attribute.
                            xmlTeams = xmlItems.SelectNodes("home-team/team-id")
                            estr_F26(indF26).game_teams(1).team_id = CInt(xmlTeams(0).InnerText)
                            xmlTeams = Nothing
                            xmlTeams = xmlItems.SelectNodes("away-team/team-id")
                            estr_F26(indF26).game_teams(2).team_id = CInt(xmlTeams(0).InnerText)
                            xmlTeams = Nothing
                        Catch ex As Exception

                        End Try

                End Select
            Next
        End If

    End Function

    ''' <summary>
    ''' Fills goal indF26Gol of team iEqu from the scorer element's attributes and returns 0. The
    ''' caller must raise indF26Gol and size team_goal first. Period and minute handling matches the
    ''' card reader.
    ''' </summary>
    Public Function Leer_Atributos_Scorers_Xml_F26(ByVal xmlItems As XmlElement, ByVal iEqu As Short, ByVal sFic As String) As Short

        Leer_Atributos_Scorers_Xml_F26 = 0
        Dim i As Integer

        If xmlItems.Attributes.Count > 0 Then
            For i = 0 To xmlItems.Attributes.Count - 1
                Select Case xmlItems.Attributes.Item(i).Name
                    Case "goal-timestamp"
                        estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timestamp = xmlItems.Attributes(i).Value
                        'Procesem el periode
                    Case "period"
                        Select Case xmlItems.Attributes(i).Value
                            Case "FirstHalf"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_periodGS = 1
                            Case "SecondHalf"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_periodGS = 2
                            Case "ExtraFirstHalf"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_periodGS = 3
                            Case "ExtraSecondHalf"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_periodGS = 4
                            Case "ShootOut"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_periodGS = 5
                        End Select
                        estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_period = xmlItems.Attributes(i).Value
                    Case "time"
                        If Trim(xmlItems.Attributes(i).Value) <> "" Then
                            estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_time = CShort(xmlItems.Attributes(i).Value)
                        Else
                            Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "time=DESCONOCIDO")
                            estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_time = 0
                        End If
                    Case "goal-type"
                        ' GOAL gives 1, OWNG gives 3 and PENG gives 4; other types leave
                        ' goal_typeGS unchanged, and the raw text is kept in goal_type.
                        Select Case xmlItems.Attributes(i).Value
                            Case "GOAL"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_typeGS = 1
                            Case "OWNG"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_typeGS = 3
                            Case "PENG"
                                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_typeGS = 4
                        End Select
                        estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_type = xmlItems.Attributes(i).Value

                End Select
            Next
        End If

        ' calculem el temps del gols, si va a la part 1a restem 0
        '                                         ,, 2a restem 45
        ' Per ampliacions el temps de l'XML comença amb els minuts de la segona (30 la 3a i 15 la 4a) per tant tornem a restar 45 i 60 per deixarho sobre la primera
        ' Els penales canviem la manera de pintar-los per codi de partit
        Select Case estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_periodGS
            ' Same per-period minute as for cards, e.g. a goal at 88 in SecondHalf gives 43 and at
            ' 120 in ExtraSecondHalf gives 15.
            Case 1
                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_time
            Case 2
                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_time - 45
            Case 3
                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_time - 90
            Case 4
                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_time - 105
            Case 5
                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timeGS = 0
            Case Else
                estr_F26(indF26).game_teams(iEqu).team_goal(indF26Gol).goal_timeGS = 0
        End Select

    End Function

    ''' <summary>
    ''' Fills shoot-out entry indF26Pen of team iEqu in team_pen_goal and returns 0. It is reached
    ''' for scorers whose period is empty or ShootOut, so goal_timeGS ends as 0 unless the entry
    ''' already held period code 1 to 4.
    ''' </summary>
    Public Function Leer_Atributos_Penaltis_Xml_F26(ByVal xmlItems As XmlElement, ByVal iEqu As Short, ByVal sFic As String) As Short

        Leer_Atributos_Penaltis_Xml_F26 = 0
        Dim i As Integer

        If xmlItems.Attributes.Count > 0 Then
            For i = 0 To xmlItems.Attributes.Count - 1
                Select Case xmlItems.Attributes.Item(i).Name
                    Case "goal-timestamp"
                        estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timestamp = xmlItems.Attributes(i).Value
                        'Procesem el periode
                    Case "period"
                        Select Case xmlItems.Attributes(i).Value
                            Case "FirstHalf"
                                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_periodGS = 1
                            Case "SecondHalf"
                                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_periodGS = 2
                            Case "ExtraFirstHalf"
                                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_periodGS = 3
                            Case "ExtraSecondHalf"
                                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_periodGS = 4
                            Case "ShootOut"
                                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_periodGS = 5
                        End Select
                        estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_period = xmlItems.Attributes(i).Value
                    Case "time"
                        If Trim(xmlItems.Attributes(i).Value) <> "" Then
                            estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_time = CShort(xmlItems.Attributes(i).Value)
                        Else
                            Grabar_Log_Carga_Xml(sFic, vbTab & vbTab & "time=DESCONOCIDO")
                            estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_time = 0
                        End If
                    Case "goal-type"
                        Select Case xmlItems.Attributes(i).Value
                            Case "GOAL"
                                ' Only GOAL is mapped, to 30; any other type leaves goal_typeGS
                                ' unchanged.
                                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_typeGS = 30 'POSAR COM A PENAL VIA CODI DE PARTIT
                        End Select
                        estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_type = xmlItems.Attributes(i).Value

                End Select
            Next
        End If

        ' calculem el temps del gols, si va a la part 1a restem 0
        '                                         ,, 2a restem 45
        ' Per ampliacions el temps de l'XML comença amb els minuts de la segona (30 la 3a i 15 la 4a) per tant tornem a restar 45 i 60 per deixarho sobre la primera
        ' Els penales canviem la manera de pintar-los per codi de partit
        Select Case estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_periodGS
            ' Kept in step with the other two readers; a ShootOut entry gets 0 whatever its
            ' minute.
            Case 1
                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_time
            Case 2
                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_time - 45
            Case 3
                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_time - 90
            Case 4
                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timeGS = estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_time - 105
            Case 5
                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timeGS = 0
            Case Else
                estr_F26(indF26).game_teams(iEqu).team_pen_goal(indF26Pen).goal_timeGS = 0
        End Select

    End Function
End Module

' Loads football players' career statistics from GSM XML feeds into the Palmares_Jugadores table
' through the ADODB connection bdMySQL. GSM_CargarTrayectorisCompeticion archives a competition's
' team and squad feeds, then calls Gsm_Cargar_Historial_Jugadores_Equipo once per team node in the
' squad feed. That method walks person, membership and statistics nodes and resolves each player,
' team and competition through the lookup helpers below. It then inserts a row, or raises an
' existing one. Gsm_Cargar_Historial_Jugador does the same starting from one player's own feed.
' The module-level XML fields are shared between these methods and reassigned on every call, and
' so are strGSMEstJg and idEquipo, which are declared elsewhere.
Imports System.Xml
Imports ADODB

Module Mdl_GSM_Trayectoria

    ''' <summary>
    ''' Competition-level document, replaced at each download and reload in
    ''' GSM_CargarTrayectorisCompeticion. It is set to Nothing only when that method ends normally.
    ''' </summary>
    Private XmlFileEv As System.Xml.XmlDocument
    ''' <summary>
    ''' Shared by the team loader and the single-player loader, and each call replaces it. A call of
    ''' either one while the other is still walking its nodes would replace the document under it.
    ''' </summary>
    Private XmlFileC As System.Xml.XmlDocument
    ''' <summary>
    ''' Team nodes of the squad file. The nested team loader iterates XmlPlayers instead, so this
    ''' list stays intact across the inner calls.
    ''' </summary>
    Private XmlEvents As System.Xml.XmlNodeList
    ''' <summary>
    ''' Holds person nodes in the team loader and membership nodes in the single-player loader.
    ''' </summary>
    Private XmlPlayers As System.Xml.XmlNodeList
    Private xmlPar As System.Xml.XmlNodeList
    Private xmlItem As System.Xml.XmlNodeList

    ''' <summary>
    ''' The competition id replaces the "CCC" placeholder in both feed URLs. Both feeds are saved
    ''' under a per-competition folder, and the squad copy on disk is the one parsed to drive one
    ''' team load per team node.
    ''' </summary>
    Public Sub GSM_CargarTrayectorisCompeticion(ByVal idCompeGSM As Integer)
        Dim hor As String
        Dim idEquipoGSM As Integer
        Dim idEquipoElvitra As Integer
        Dim pos_dia As Integer
        Dim fich, fichXml, URL As String
        Dim Ec As System.Exception
        Dim Ed As System.Exception
        Dim Ee As System.Exception
        Dim Ke As Integer
        Dim Ef As System.Exception
        ' Builds a run stamp of four-digit year and two-digit month and day, a dash, then
        ' two-digit hour, minute and second (15 characters). It gives each saved file of this run
        ' a name that sorts by time and does not overwrite files saved in other seconds.
        hor = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        hor = hor & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        ' Folder relative to DiscoBase, created before any file is saved into it.
        fich = "\Drasara\perform\" & Trim(idCompeGSM)
        Call CrearDirectoriosNecesarios(DiscoBase, fich)
        fich = DiscoBase & fich & "\"

        ' The team feed is only archived here. XmlFileEv is replaced below and nothing reads this
        ' document afterwards.
        fichXml = fich & "\file_teams_" & Trim(idCompeGSM) & "_" & hor & ".xml"
        URL = GSM_URL_EQUIPOS_COMPETICION
        URL = Replace(URL, "CCC", Trim(idCompeGSM))
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(URL)
            XmlFileEv.Save(fichXml)
        Catch Ec
            ' A failed download shows a dialog and the method carries on to the squad feed.
            MsgBox(Ec.ToString, vbCritical, "atención")
        End Try

        ' Cargo Ids de plantillas
        fichXml = fich & "file_plantillas_" & Trim(idCompeGSM) & "_" & hor & ".xml"
        ' Squad feed URL for the same competition, with the same "CCC" substitution.
        URL = GSM_URL_PLANTILLAS
        URL = Replace(URL, "CCC", Trim(idCompeGSM))

        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(URL)
            XmlFileEv.Save(fichXml)
        Catch Ed
            ' After a failure here the reload below has nothing saved by this call to read, and
            ' its error is swallowed.
            MsgBox(Ed.ToString, vbCritical, "atención")
        End Try

        Try
            ' The squad is parsed from the archived copy rather than from the downloaded document.
            ' Load errors are ignored, and any later failure while walking the nodes falls into
            ' the next Catch.
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(fichXml)
        Catch Ee
        End Try
        Try
            ' Each team node carries team_id and ow_team_id attributes, both needed below.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/team")

            pos_dia = XmlEvents.Count
            For Ke = 0 To XmlEvents.Count - 1
                ' Both ids are assigned to Integer variables, so a missing attribute (Value on
                ' Nothing) or a non-numeric value throws. For example, an empty ow_team_id ends
                ' the whole loop through Catch Ef without any message, and the remaining teams are
                ' not loaded.
                idEquipoGSM = Trim(XmlEvents.Item(Ke).SelectSingleNode("@team_id").Value)
                idEquipoElvitra = Trim(XmlEvents.Item(Ke).SelectSingleNode("@ow_team_id").Value)
                ' Each team's load, including its download and database writes, finishes before
                ' the next team starts.
                Gsm_Cargar_Historial_Jugadores_Equipo(idCompeGSM, idEquipoGSM, idEquipoElvitra)

            Next Ke
            XmlEvents = Nothing
        Catch Ef
            ' Leaving here skips the XmlFileEv = Nothing below, so the field keeps the document.
            Exit Sub
        End Try
        XmlFileEv = Nothing
    End Sub
    ''' <summary>
    ''' Puts the team id in place of the "TTT" placeholder, archives the career feed and parses the
    ''' archived copy. For each person of type PLAYER that is matched to an Elvitra player and whose
    ''' palmares is not complete, it walks that person's memberships and statistics. idCompeGsm only
    ''' chooses the folder.
    ''' </summary>
    Public Sub Gsm_Cargar_Historial_Jugadores_Equipo(ByVal idCompeGsm As Integer, ByVal idEquipoGsm As Integer, idEquipoElvitra As Integer)
        Dim hor As String
        Dim Kt As Short
        Dim idCompeUnico As Integer
        Dim jug As Integer
        Dim idJugadorElvitra As Integer
        Dim idTemporada As Integer
        Dim K As Short
        Dim Kc As Short
        Dim fich As String
        Dim Rs As ADODB.Recordset
        Dim idCompeGsmUnico As String
        Dim idCompeElvitraBD As String
        Dim sIdEquipoGsm As String
        Dim sIdEquipoElvitra As String
        Dim sIdJugadorElvitra As String
        Dim sIdJugadorGsm As String
        Dim nbTemporada As String
        Dim NbCompeGsm As String
        Dim nbEquipoElvitra As String
        Dim NbJugadorGsm As String
        Dim nbCarpetaGsm As String
        Dim Query As String
        Dim lCompeElvitraGsm As String
        Dim lRolGsm As String
        Dim fichXml, URL, lMaquinaGSM As String
        Dim GsmMemberships As System.Xml.XmlNodeList
        Dim GsmStatistics As System.Xml.XmlNodeList
        Dim Fe, Fg, Fi4 As System.Exception
        hor = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        hor = hor & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        fich = "\Drasara\perform\" & Trim(idCompeGsm)
        Call CrearDirectoriosNecesarios(DiscoBase, fich)
        fich = DiscoBase & fich & "\"

        ' Value written to usrModif on every row this call inserts or raises: the run stamp, the
        ' Maquina value and "DeGSM". Rows touched in one run therefore share it.
        lMaquinaGSM = hor & "-" & Maquina & "-" & "DeGSM"
        ' The file is named after the team, while the folder is named after the competition.
        fichXml = fich & "\file_Career_" & Trim(idEquipoGsm) & "_" & hor & ".xml"
        URL = GSM_URL_JUGADORES_CAREER
        URL = Replace(URL, "TTT", Trim(idEquipoGsm))

        Try
            XmlFileC = New System.Xml.XmlDocument
            XmlFileC.XmlResolver = Nothing
            XmlFileC.Load(URL)
            XmlFileC.Save(fichXml)
        Catch Fe
            ' Unlike the competition loader, a failed download here ends the method, so no stale
            ' or missing file is parsed.
            MsgBox(Fe.ToString, vbCritical, "atención")
            Exit Sub
        End Try

        Try
            XmlFileC = New System.Xml.XmlDocument
            XmlFileC.XmlResolver = Nothing
            ' A file that cannot be parsed silently skips this team.
            XmlFileC.Load(fichXml)
        Catch Fg
            Exit Sub
        End Try

        Try
            ' Every person must have type, ow_person_id, name and person_id attributes. A missing
            ' one makes .Value throw into Catch Fi4, which logs the error and drops the rest of
            ' this team's players. lCompeElvitraGsm holds the person's type.
            XmlPlayers = XmlFileC.SelectNodes("gsmrs/person")
            Kc = XmlPlayers.Count
            For Kt = 0 To XmlPlayers.Count - 1

                ' obtengo el valor del 'id_jugador
                lCompeElvitraGsm = Trim(XmlPlayers.Item(Kt).SelectSingleNode("@type").Value)
                sIdJugadorElvitra = Trim(XmlPlayers.Item(Kt).SelectSingleNode("@ow_person_id").Value)
                NbJugadorGsm = Trim(XmlPlayers.Item(Kt).SelectSingleNode("@name").Value)
                sIdJugadorGsm = Trim(XmlPlayers.Item(Kt).SelectSingleNode("@person_id").Value)
                ' When the feed has no Elvitra id for a player, the one stored in Jugadores for the
                ' GSM id is used. An empty result fails IsNumeric below, and the player is logged
                ' as not matched.
                If sIdJugadorElvitra = "" And UCase(lCompeElvitraGsm) = "PLAYER" Then
                    sIdJugadorElvitra = CheckIfSeHaCasadoGSM(sIdJugadorGsm)
                End If
                ' Solo si hay dado de alta
                If UCase(lCompeElvitraGsm) = "PLAYER" And IsNumeric(sIdJugadorElvitra) Then
                    idJugadorElvitra = CInt(sIdJugadorElvitra)
                    ' The returned jug is the idProtagonista used both for the completeness check
                    ' and for every row written for this player.
                    jug = GetIdJugadorGsYCasaGSM(idJugadorElvitra, sIdJugadorGsm)
                    ' 6 is the same value written to idTipoProtagonista in the rows below. Players
                    ' for whom the check returns True get only a log line.
                    If CheckIfPalmaresCompleto(6, jug) = False Then 'Solo Jugadores que no tienen sus trayectorias completas

                        ' obtengo todos nodo hijo 'membership'
                        GsmMemberships = XmlPlayers(Kt).SelectNodes("membership")
                        Kc = GsmMemberships.Count
                        For Kx As Short = 0 To GsmMemberships.Count - 1

                            '  Cargo Equipos
                            sIdEquipoGsm = Trim(GsmMemberships.Item(Kx).SelectSingleNode("@team_id").Value)
                            ' club_name is kept in nbEquipoElvitra only for the log messages.
                            sIdEquipoElvitra = Trim(GsmMemberships.Item(Kx).SelectSingleNode("@ow_team_id").Value)
                            nbEquipoElvitra = Trim(GsmMemberships.Item(Kx).SelectSingleNode("@club_name").Value)

                            ' Team resolution below runs for every membership, whatever its role,
                            ' so Equipos can get a GSM id even from non-player memberships. Only
                            ' the statistics step is restricted to the "PLAYER" role.
                            lRolGsm = Trim(GsmMemberships.Item(Kx).SelectSingleNode("@role").Value)

                            '** Equipo **
                            If IsNumeric(sIdEquipoElvitra) Then
                                ' Casamos Equipo
                                Call CasarEquipoConIdGsm(sIdEquipoElvitra, sIdEquipoGsm)
                                ' idEquipo is not a local. It is set here and read by the role
                                ' check and the row key, with -1 meaning no team was found. Both
                                ' ids pass through Integer parameters, so a non-numeric team_id
                                ' throws into Catch Fi4.
                                idEquipo = GetIdEquipoGs(sIdEquipoElvitra)
                                If idEquipo = -1 Then
                                    ' The team is logged and its statistics are skipped, because
                                    ' the check below needs idEquipo > 0.
                                    WriteLog("Equipo de Elvitra no casado, ID = " & sIdEquipoElvitra & ", NbGsm = " & nbEquipoElvitra & ", idEqGsm = " & sIdEquipoGsm)
                                End If
                            Else
                                ' Without an Elvitra team id, the team is found only through a
                                ' stored GSM id.
                                idEquipo = GetIdEquipoUsandoIdGsm(sIdEquipoGsm)
                                ' "-1" lets CInt(sIdEquipoElvitra) below store -1 in idEquipoElvitra
                                ' when the team was found only by its GSM id.
                                sIdEquipoElvitra = "-1"
                                If idEquipo = -1 Then
                                    WriteLog("Equipo de GSM no casado, NbGsm = " & nbEquipoElvitra & ", idEqGsm = " & sIdEquipoGsm)
                                End If

                            End If

                            ' Si esta casado
                            If UCase(lRolGsm) = "PLAYER" AndAlso idEquipo > 0 Then
                                ' obtengo todos nodo hijo 'statistics'
                                GsmStatistics = GsmMemberships(Kx).SelectNodes("statistics")
                                Kc = GsmStatistics.Count
                                ' One statistics node per season and competition of this
                                ' membership. Each one is resolved and written independently.
                                For K = 0 To GsmStatistics.Count - 1
                                    ' season_id appears only in log text. The season number used
                                    ' as Year comes from season_name through AdivinaTemporadaGs.
                                    nbTemporada = Trim(GsmStatistics.Item(K).SelectSingleNode("@season_id").Value)
                                    nbCarpetaGsm = Trim(GsmStatistics.Item(K).SelectSingleNode("@season_name").Value)
                                    NbCompeGsm = Trim(GsmStatistics.Item(K).SelectSingleNode("@competition_name").Value)

                                    ' Both competition ids go through Integer parameters below, so
                                    ' a non-numeric value throws into Catch Fi4.
                                    idCompeElvitraBD = Trim(GsmStatistics.Item(K).SelectSingleNode("@ow_competition_id").Value)
                                    idCompeGsmUnico = Trim(GsmStatistics.Item(K).SelectSingleNode("@competition_id").Value)

                                    ' An empty Elvitra competition id and the value 88 are both
                                    ' resolved through the GSM competition id instead.
                                    If idCompeElvitraBD <> "" And idCompeElvitraBD <> "88" Then
                                        ' Compruebo si la competición esta casada
                                        Call CasarCompeConIdGsm(idCompeElvitraBD, idCompeGsmUnico)
                                        ' Returns -1 when the competition is not flagged for
                                        ' careers or is one of the excluded idCompeUnico values.
                                        ' There is no GSM-id fallback on this path, so such a
                                        ' statistic is logged as an unmatched competition.
                                        idCompeUnico = GetIdCompeUnicoDeCompeticionesUID(idCompeElvitraBD)
                                    Else
                                        idCompeUnico = GetIdCompeUnicoUsandoIdGsmUnico(idCompeGsmUnico)
                                        ' "-1" lets CInt(idCompeElvitraBD) below store -1 in
                                        ' idCompeElvitra instead of failing on an empty value.
                                        idCompeElvitraBD = "-1"
                                    End If
                                    'Si esta casada la Competición
                                    If idCompeUnico > 0 And Not idCompeUnico = 21 Then

                                        ' Cargando información de estadistica
                                        strGSMEstJg.minutes_played = Trim(GsmStatistics.Item(K).SelectSingleNode("@minutes_played").Value)
                                        ' Along with the GSM-id fallback, idCompeUnico 21 is
                                        ' rejected by the check above and logged like an unmatched
                                        ' competition. strGSMEstJg is declared elsewhere and
                                        ' overwritten for every statistic. Of its fields, only
                                        ' appearances, goals, yellow and red cards and
                                        ' substitutions in and out reach the row.
                                        strGSMEstJg.subs_on_bench = Trim(GsmStatistics.Item(K).SelectSingleNode("@subs_on_bench").Value)
                                        strGSMEstJg.substitute_out = Trim(GsmStatistics.Item(K).SelectSingleNode("@substitute_out ").Value)
                                        strGSMEstJg.substitute_in = Trim(GsmStatistics.Item(K).SelectSingleNode("@substitute_in").Value)
                                        strGSMEstJg.red_cards = Trim(GsmStatistics.Item(K).SelectSingleNode("@red_cards ").Value)
                                        strGSMEstJg.second_yellow_cards = Trim(GsmStatistics.Item(K).SelectSingleNode("@second_yellow_cards").Value)
                                        strGSMEstJg.yellow_cards = Trim(GsmStatistics.Item(K).SelectSingleNode("@yellow_cards").Value)
                                        strGSMEstJg.appearances = Trim(GsmStatistics.Item(K).SelectSingleNode("@appearances").Value)
                                        strGSMEstJg.penalty_goals = Trim(GsmStatistics.Item(K).SelectSingleNode("@penalty_goals").Value)
                                        strGSMEstJg.assists = Trim(GsmStatistics.Item(K).SelectSingleNode("@assists").Value)
                                        strGSMEstJg.goals = Trim(GsmStatistics.Item(K).SelectSingleNode("@goals").Value)
                                        ' Obtenemos codigo temporada
                                        idTemporada = AdivinaTemporadaGs(nbCarpetaGsm)

                                        jug = GetIdJugadorGsYCasaGSM(idJugadorElvitra, sIdJugadorGsm)
                                        ' Guardamos en bbdd
                                        If idTemporada > 0 Then

                                            ' Tabla de Palmares_Jugadores
                                            Query = "SELECT * FROM Palmares_Jugadores"
                                            ' Rows are keyed on five columns. For example, jug
                                            ' 1200, idCompeUnico 5, season 12 and idEquipo 40 give
                                            ' "... idTipoProtagonista = 6 AND idProtagonista =
                                            ' 1200 AND idCompeUnico = 5 AND Year = 12 AND idEquipo
                                            ' = 40".
                                            Query = Query & " WHERE idTipoProtagonista  = 6"
                                            Query = Query & " AND idProtagonista  = " & Trim(jug)
                                            Query = Query & " AND idCompeUnico = " & Trim(idCompeUnico)
                                            Query = Query & " AND Year = " & Trim(idTemporada)
                                            Query = Query & " AND idEquipo = " & Trim(idEquipo)

                                            Rs = New ADODB.Recordset
                                            ' A dynamic cursor with optimistic locking lets this
                                            ' same recordset take AddNew, field writes and Update.
                                            ' When several rows match, only the first is
                                            ' considered.
                                            Rs.Open(Query, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            If Rs.EOF = True Then
                                                ' The new row takes the key fields and the Elvitra
                                                ' ids. When the team or competition was found
                                                ' through its GSM id, those strings hold "-1", so
                                                ' CInt stores -1.
                                                Rs.AddNew()
                                                Rs.Fields("idTipoProtagonista").Value = 6
                                                Rs.Fields("idProtagonista").Value = jug
                                                Rs.Fields("idEquipo").Value = idEquipo
                                                Rs.Fields("Year").Value = idTemporada
                                                Rs.Fields("idCompeUnico").Value = idCompeUnico
                                                Rs.Fields("idEquipoElvitra").Value = CInt(sIdEquipoElvitra)
                                                Rs.Fields("idCompeElvitra").Value = CInt(idCompeElvitraBD)

                                                ' Each counter is stored as an integer when the feed
                                                ' value is numeric and as -1 otherwise. For example,
                                                ' goals "" gives NGF = -1 and goals "3" gives NGF =
                                                ' 3.
                                                If IsNumeric(strGSMEstJg.appearances) Then
                                                    Rs.Fields("NPJ").Value = CInt(strGSMEstJg.appearances)
                                                Else
                                                    Rs.Fields("NPJ").Value = -1
                                                End If

                                                If IsNumeric(strGSMEstJg.goals) Then
                                                    Rs.Fields("NGF").Value = CInt(strGSMEstJg.goals)
                                                Else
                                                    Rs.Fields("NGF").Value = -1
                                                End If
                                                If IsNumeric(strGSMEstJg.yellow_cards) Then
                                                    Rs.Fields("NTA").Value = CInt(strGSMEstJg.yellow_cards)
                                                Else
                                                    Rs.Fields("NTA").Value = -1
                                                End If
                                                If IsNumeric(strGSMEstJg.red_cards) Then
                                                    Rs.Fields("NTR").Value = CInt(strGSMEstJg.red_cards)
                                                Else
                                                    Rs.Fields("NTR").Value = -1
                                                End If
                                                If IsNumeric(strGSMEstJg.substitute_in) Then
                                                    Rs.Fields("NVE").Value = CInt(strGSMEstJg.substitute_in)
                                                    ' Uses NPJ as set just above. For example,
                                                    ' appearances 30 and substitute_in 4 give NVE = 4
                                                    ' and NPT = 26.
                                                    Rs.Fields("NPT").Value = Rs.Fields("NPJ").Value - CInt(strGSMEstJg.substitute_in) ' Partidos Enteros = Partidos Jugados - Partidos entrado
                                                Else
                                                    Rs.Fields("NVE").Value = -1
                                                    Rs.Fields("NPT").Value = -1
                                                End If
                                                If IsNumeric(strGSMEstJg.substitute_out) Then
                                                    Rs.Fields("NVC").Value = CInt(strGSMEstJg.substitute_out)
                                                Else
                                                    Rs.Fields("NVC").Value = -1
                                                End If
                                                ' A new row always gets NGC -1 and Pais "ZZZ", and
                                                ' usrModif marks it with this run.
                                                Rs.Fields("NGC").Value = -1
                                                Rs.Fields("Pais").Value = "ZZZ"
                                                Rs.Fields("usrModif").Value = lMaquinaGSM

                                            Else
                                                ' Actualizamos   
                                                If IsNumeric(strGSMEstJg.appearances) Then
                                                    ' An existing row changes only when the feed has
                                                    ' more appearances than NPJ holds. With stored NPJ
                                                    ' 10 and feed 12, every counter is replaced. With
                                                    ' feed 10 or 8, nothing changes. A row stored with
                                                    ' NPJ -1 is raised by any numeric value of 0 or
                                                    ' more.
                                                    If Rs.Fields("NPJ").Value < CInt(strGSMEstJg.appearances) Then
                                                        Rs.Fields("NPJ").Value = CInt(strGSMEstJg.appearances)
                                                        If IsNumeric(strGSMEstJg.goals) Then
                                                            Rs.Fields("NGF").Value = CInt(strGSMEstJg.goals)
                                                        Else
                                                            Rs.Fields("NGF").Value = -1
                                                        End If
                                                        If IsNumeric(strGSMEstJg.yellow_cards) Then
                                                            Rs.Fields("NTA").Value = CInt(strGSMEstJg.yellow_cards)
                                                        Else
                                                            Rs.Fields("NTA").Value = -1
                                                        End If
                                                        If IsNumeric(strGSMEstJg.red_cards) Then
                                                            Rs.Fields("NTR").Value = CInt(strGSMEstJg.red_cards)
                                                        Else
                                                            Rs.Fields("NTR").Value = -1
                                                        End If
                                                        If IsNumeric(strGSMEstJg.substitute_in) Then
                                                            Rs.Fields("NVE").Value = CInt(strGSMEstJg.substitute_in)
                                                            Rs.Fields("NPT").Value = Rs.Fields("NPJ").Value - CInt(strGSMEstJg.substitute_in) ' Partidos Enteros = Partidos Jugados - Partidos entrado
                                                        Else
                                                            Rs.Fields("NVE").Value = -1
                                                            Rs.Fields("NPT").Value = -1
                                                        End If
                                                        If IsNumeric(strGSMEstJg.substitute_out) Then
                                                            Rs.Fields("NVC").Value = CInt(strGSMEstJg.substitute_out)
                                                        Else
                                                            Rs.Fields("NVC").Value = -1
                                                        End If
                                                        Rs.Fields("NGC").Value = -1
                                                        ' The update path also sets NMJ to -1, which the
                                                        ' insert path leaves unset, and it keeps the stored
                                                        ' Pais.
                                                        Rs.Fields("NMJ").Value = -1
                                                        Rs.Fields("usrModif").Value = lMaquinaGSM
                                                    End If
                                                End If
                                            End If
                                            ' Update is called on every path, including when the
                                            ' row was found but no field changed.
                                            Rs.Update()
                                            Rs.Close()
                                            Rs = Nothing
                                        Else
                                            ' Reached when the season name gave no positive
                                            ' number, for example "Apertura", which yields 0.
                                            WriteLog("Temporada no casada, Nb GSM = " & NbCompeGsm & ",  IdElvitra = " & idCompeElvitraBD & " ó Temporada no identificada, temporada GSM = " & _
                                                Trim(nbTemporada) & ", idUnicoGsm = " & idCompeGsmUnico)
                                        End If
                                    Else
                                        ' Reached for a competition that was unmatched, excluded
                                        ' or equal to 21. The player's names and ids are included
                                        ' to help trace the mismatch.
                                        WriteLog("Comeptición NO casada, Nb GSM = " & NbCompeGsm & ",  IdElvitra = " & idCompeElvitraBD & " ó Temporada no identificada, temporada GSM = " & _
                                                Trim(nbTemporada) & ", idUnicoGsm = " & idCompeGsmUnico & ", nbJugador = " & NbJugadorGsm & ", idJugadorElvitra = " & sIdJugadorElvitra & ", idJugadorGSM = " & sIdJugadorGsm)
                                    End If
                                Next K
                                GsmStatistics = Nothing
                            End If
                        Next Kx
                        GsmMemberships = Nothing

                    Else
                        ' A complete palmares skips all memberships of this player. Nothing is
                        ' resolved or married for them.
                        WriteLog("Jugador con Palmares completo. NO SE CARGA su trayectoria, nombre Gsm = " & Trim(NbJugadorGsm) & ", idGSM = " & sIdJugadorGsm)

                    End If
                Else
                    If UCase(lCompeElvitraGsm) = "PLAYER" Then
                        ' Only persons of type PLAYER are logged. Other person types are passed
                        ' over without a message.
                        WriteLog("Jugador no casado con GSM, nombre Gsm = " & Trim(NbJugadorGsm) & ", idGSM = " & sIdJugadorGsm)
                    End If

                End If

            Next Kt
            '-------------------------------------
            XmlPlayers = Nothing

        Catch Fi4
            ' Any exception in the player loop is logged and ends this team. Rows already updated
            ' stay written, and the caller moves on to the next team.
            Call WriteLog(Fi4.ToString)
            XmlFileC = Nothing
            Exit Sub
        End Try
        XmlFileC = Nothing
    End Sub

    ''' <summary>
    ''' Reads the season number from a GSM season name: it takes the text before the first "/" and
    ''' returns it as an integer, or 0 when that text is not numeric. Examples: "12/13" gives 12,
    ''' "7" gives 7, and "Apertura" or "" gives 0. The team loader treats 0 as an unidentified
    ''' season.
    ''' </summary>
    Function AdivinaTemporadaGs(ByVal sNbTemporadaGSM As String) As Integer
        Dim idTemporadaGs As Integer
        Dim strNbTemporada As String
        Dim j As Short
        idTemporadaGs = 0

        ' InStr is 1-based and returns 0 when there is no slash. For "12/13", j = 3, so Mid takes
        ' the 2 characters "12".
        j = InStr(sNbTemporadaGSM, "/")

        If j <> 0 Then
            strNbTemporada = Mid(sNbTemporadaGSM, 1, j - 1)
        Else
            strNbTemporada = sNbTemporadaGSM
        End If

        If IsNumeric(strNbTemporada) Then
            idTemporadaGs = CInt(strNbTemporada)
        Else
            idTemporadaGs = 0
        End If
        AdivinaTemporadaGs = idTemporadaGs

    End Function
    ''' <summary>
    ''' Returns the Elvitra player id stored for a GSM player id. It returns "" when the id is not
    ''' numeric or no sport-1 player has it. The numeric check runs before the value is placed in
    ''' the SQL text.
    ''' </summary>
    Public Function CheckIfSeHaCasadoGSM(ByVal sidJugGSM As String) As String
        Dim Rst As ADODB.Recordset
        Dim Query As String

        CheckIfSeHaCasadoGSM = "" 'Inicializo a vacío por si no está casado
        If Not IsNumeric(sidJugGSM) Then
            Exit Function
        End If
        ' The id was checked as numeric above before it is added to the query text. When several
        ' rows match, the first one read is used.
        Query = "SELECT idJugadorElvitra FROM Jugadores WHERE idDeporte = 1 " & " AND idJugadorGSM = " & sidJugGSM
        Rst = New ADODB.Recordset
        Rst.Open(Query, bdMySQL)
        If Not Rst.EOF Then
            CheckIfSeHaCasadoGSM = Trim(Rst.Fields("idJugadorElvitra").Value)
        End If
        Rst.Close()
        Rst = Nothing
    End Function
    ''' <summary>
    ''' The feed's GSM competition id is copied onto the CompeticionesUID row with this Elvitra id.
    ''' Only the first matching row is updated, and nothing happens when there is none. Callers pass
    ''' trimmed strings, which are converted to Integer on the call, so a non-numeric value throws
    ''' before the query runs.
    ''' </summary>
    Public Sub CasarCompeConIdGsm(ByVal idCompeElvitra As Integer, ByVal idCompeGsmUnico As Integer)
        Dim Rs As ADODB.Recordset
        Dim Query As String
        Query = "SELECT * FROM CompeticionesUID WHERE idCompeElvitra = " & Trim(idCompeElvitra)
        Rs = New ADODB.Recordset
        Rs.Open(Query, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Rs.EOF = False Then
            ' Any GSM id already stored on the row is overwritten by the feed's value.
            Rs.Fields("idCompeGSMUnico").Value = idCompeGsmUnico
            Rs.Update()
        End If
        Rs.Close()
        Rs = Nothing
    End Sub
    ''' <summary>
    ''' The GSM team id is stored on the first Equipos row of sport 1 with this Elvitra id. With no
    ''' such row nothing is written. As with competitions, string arguments are converted to Integer
    ''' on the call.
    ''' </summary>
    Public Sub CasarEquipoConIdGsm(ByVal idEquipoElvitra As Integer, ByVal idEquipoGsm As Integer)
        Dim Rs As ADODB.Recordset
        Dim Query As String
        Query = "SELECT * FROM Equipos WHERE idDeporte = 1 AND idEquipoElvitra = " & Trim(idEquipoElvitra)
        Rs = New ADODB.Recordset
        Rs.Open(Query, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Rs.EOF = False Then
            ' Overwrites any GSM id the team already had, so the latest feed value wins.
            Rs.Fields("idEquipoGSM").Value = idEquipoGsm
            Rs.Update()
        End If
        Rs.Close()
        Rs = Nothing
    End Sub
    ''' <summary>
    ''' Returns the idCompeUnico of the first sport-1 competition that has this GSM id and is
    ''' flagged with bIncluirTrayectoriaGsm = 1, or -1 when there is none. Callers pass strings, so
    ''' an empty competition_id fails conversion at the call.
    ''' </summary>
    Public Function GetIdCompeUnicoUsandoIdGsmUnico(ByVal lidCompeUnicoGsm As Integer) As Integer
        Dim Rs As ADODB.Recordset
        Dim Query As String
        Query = "SELECT idCompeUnico FROM CompeticionesUID WHERE idDeporte = 1 AND " & _
            " idCompeGSMUnico = " & Trim(lidCompeUnicoGsm)
        Query = Query & " AND bIncluirTrayectoriaGsm = 1"
        Rs = New ADODB.Recordset
        Rs.Open(Query, bdMySQL)
        If Rs.EOF = False Then
            GetIdCompeUnicoUsandoIdGsmUnico = Rs.Fields("idCompeUnico").Value
        Else
            GetIdCompeUnicoUsandoIdGsmUnico = -1
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Looks up by Elvitra competition id, under the same sport and career-flag conditions, and
    ''' returns -1 when no row qualifies.
    ''' </summary>
    Public Function GetIdCompeUnicoDeCompeticionesUID(ByVal lidCompe As Integer) As Integer
        Dim Rs As ADODB.Recordset
        Dim Query As String
        Query = "SELECT idCompeUnico FROM CompeticionesUID WHERE idDeporte = 1 AND " & _
            " idCompeElvitra = " & Trim(lidCompe)
        ' Rows whose idCompeUnico is 24, 25 or 513 never match, so callers get -1 for them even
        ' when they are flagged.
        Query = Query & " AND idCompeUnico NOT IN (24,25,513)"
        Query = Query & " AND bIncluirTrayectoriaGsm = 1"
        Rs = New ADODB.Recordset


        Rs.Open(Query, bdMySQL)
        If Rs.EOF = False Then
            GetIdCompeUnicoDeCompeticionesUID = Rs.Fields("idCompeUnico").Value
        Else
            GetIdCompeUnicoDeCompeticionesUID = -1
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Returns the idEquipo of the first sport-1 team whose stored GSM id matches, or -1. It is the
    ''' lookup used when the feed gives no numeric Elvitra team id.
    ''' </summary>
    Public Function GetIdEquipoUsandoIdGsm(ByVal lidEquipoGsm As Integer) As Integer
        Dim Rs As ADODB.Recordset
        Dim Query As String
        Query = "SELECT idEquipo FROM Equipos WHERE idDeporte = 1 AND " & _
            " idEquipoGSM = " & Trim(lidEquipoGsm)
        Rs = New ADODB.Recordset
        Rs.Open(Query, bdMySQL)
        If Rs.EOF = False Then
            GetIdEquipoUsandoIdGsm = Rs.Fields("idEquipo").Value
        Else
            GetIdEquipoUsandoIdGsm = -1
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Builds one player's career from the feed for the GSM id (placeholder "JJJ") and writes it
    ''' under the given idJugador. Unlike the team loader, it has no completeness check and no
    ''' exclusion of 88 or 21. It falls back to the GSM competition id when the Elvitra lookup
    ''' fails, and it does not check the season number before writing.
    ''' </summary>
    Public Sub Gsm_Cargar_Historial_Jugador(ByVal idJugadorGsm As Integer, ByVal idJugador As Integer)
        Dim hor As String
        Dim idCompeUnico As Integer
        Dim idTemporada As Integer
        Dim K As Short
        Dim Kc As Short
        Dim fich As String
        Dim Rs As ADODB.Recordset
        Dim idCompeGsmUnico As String
        Dim idCompeElvitraBD As String
        Dim idJugadorElvitra As String
        Dim idEquipoGSM As String
        Dim idEquipoElvitra As String
        Dim nbTemporada As String
        Dim NbCompeGsm As String
        Dim nbCarpetaGsm As String
        Dim Query As String
        Dim lRolGsm As String
        Dim mNbCompeGSM As String
        Dim fichXml, URL, lMaquinaGSM As String
        Dim GsmStatistics As System.Xml.XmlNodeList
        Dim Fe, Fg, Fi4 As System.Exception
        hor = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        hor = hor & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        fich = "\Drasara\perform\HisorialJugadores"
        Call CrearDirectoriosNecesarios(DiscoBase, fich)
        fich = DiscoBase & fich & "\"

        lMaquinaGSM = hor & "-" & Maquina & "-" & "DeGSM"
        ' Here fich already ends with a backslash, and the file goes into the shared
        ' HisorialJugadores folder, named by player.
        fichXml = fich & "file_PlayerCareer_" & Trim(idJugadorGsm) & "_" & hor & ".xml"
        URL = GSM_URL_HISTORIAL_JUGADOR
        URL = Replace(URL, "JJJ", Trim(idJugadorGsm))

        Try
            XmlFileC = New System.Xml.XmlDocument
            XmlFileC.XmlResolver = Nothing
            XmlFileC.Load(URL)
            XmlFileC.Save(fichXml)
        Catch Fe
            ' A failed download shows a dialog but does not stop the method. The reload below then
            ' has nothing saved by this call and fails silently.
            MsgBox(Fe.ToString, vbCritical, "atención")
        End Try

        Try
            XmlFileC = New System.Xml.XmlDocument
            XmlFileC.XmlResolver = Nothing
            XmlFileC.Load(fichXml)
        Catch Fg
        End Try

        Try
            ' The membership nodes are selected directly and stored in the shared XmlPlayers
            ' field.
            XmlPlayers = XmlFileC.SelectNodes("gsmrs/person/membership")
            Kc = XmlPlayers.Count
            For Kx As Short = 0 To XmlPlayers.Count - 1
                mNbCompeGSM = Trim(XmlPlayers.Item(Kx).SelectSingleNode("@team_type").Value)
                idEquipoElvitra = Trim(XmlPlayers.Item(Kx).SelectSingleNode("@ow_team_id").Value)
                idEquipoGSM = Trim(XmlPlayers.Item(Kx).SelectSingleNode("@team_id").Value)
                lRolGsm = Trim(XmlPlayers.Item(Kx).SelectSingleNode("@role").Value)
                ' The role is checked before resolving the team here, so non-player memberships
                ' neither marry nor look up teams.
                If UCase(lRolGsm) = "PLAYER" Then
                    ' Same team resolution as in the team loader: by Elvitra id when numeric,
                    ' otherwise by GSM id with -1 kept as the Elvitra id.
                    If IsNumeric(idEquipoElvitra) Then
                        ' Casamos Equipo
                        Call CasarEquipoConIdGsm(idEquipoElvitra, idEquipoGSM)
                        idEquipo = GetIdEquipoGs(idEquipoElvitra)

                        If idEquipo = -1 Then
                            WriteLog("Equipo de Elvitra no casado, ID = " & idEquipoElvitra & ", NbGsm = " & "" & ", idEqGsm = " & idEquipoGSM)
                        End If
                    Else
                        idEquipo = GetIdEquipoUsandoIdGsm(idEquipoGSM)
                        idEquipoElvitra = "-1"
                        If idEquipo = -1 Then
                            WriteLog("Equipo de GSM no casado, idEqGsm = " & idEquipoGSM)
                        End If
                    End If

                    idJugadorElvitra = CheckIfSeHaCasadoGSM(Trim(idJugadorGsm))
                    ' obtengo todos nodo hijo 'statistics'
                    GsmStatistics = XmlPlayers(Kx).SelectNodes("statistics")
                    Kc = GsmStatistics.Count
                    For K = 0 To GsmStatistics.Count - 1
                        nbTemporada = Trim(GsmStatistics.Item(K).SelectSingleNode("@season_id").Value)
                        nbCarpetaGsm = Trim(GsmStatistics.Item(K).SelectSingleNode("@season_name").Value)
                        NbCompeGsm = Trim(GsmStatistics.Item(K).SelectSingleNode("@competition_name").Value)
                        idCompeElvitraBD = Trim(GsmStatistics.Item(K).SelectSingleNode("@ow_competition_id").Value)
                        idCompeGsmUnico = Trim(GsmStatistics.Item(K).SelectSingleNode("@competition_id").Value)
                        ' Obtenemos codigo temporada
                        idTemporada = AdivinaTemporadaGs(nbCarpetaGsm)
                        ' comprobamos si compe esta casada
                        If idCompeElvitraBD <> "" Then
                            ' Writes the feed's GSM competition id onto the Elvitra competition
                            ' before the lookup.
                            Call CasarCompeConIdGsm(idCompeElvitraBD, idCompeGsmUnico)
                            idCompeUnico = GetIdCompeUnicoDeCompeticionesUID(idCompeElvitraBD)
                            ' When the Elvitra lookup gives -1, the GSM id is tried next.
                            ' idCompeElvitraBD keeps the feed's value, so the row stores that
                            ' Elvitra id next to a GSM-resolved idCompeUnico.
                            If idCompeUnico < 0 Then
                                idCompeUnico = GetIdCompeUnicoUsandoIdGsmUnico(idCompeGsmUnico)
                            End If
                        Else

                            idCompeUnico = GetIdCompeUnicoUsandoIdGsmUnico(idCompeGsmUnico)
                            idCompeElvitraBD = "-1"
                        End If


                        ' Any matched competition is accepted here.
                        If idCompeUnico > 0 Then
                            ' Cargando información de estadistica
                            strGSMEstJg.minutes_played = Trim(GsmStatistics.Item(K).SelectSingleNode("@minutes_played").Value)
                            strGSMEstJg.subs_on_bench = Trim(GsmStatistics.Item(K).SelectSingleNode("@subs_on_bench").Value)
                            strGSMEstJg.substitute_out = Trim(GsmStatistics.Item(K).SelectSingleNode("@substitute_out ").Value)
                            strGSMEstJg.substitute_in = Trim(GsmStatistics.Item(K).SelectSingleNode("@substitute_in").Value)
                            strGSMEstJg.red_cards = Trim(GsmStatistics.Item(K).SelectSingleNode("@red_cards ").Value)
                            strGSMEstJg.second_yellow_cards = Trim(GsmStatistics.Item(K).SelectSingleNode("@second_yellow_cards").Value)
                            strGSMEstJg.yellow_cards = Trim(GsmStatistics.Item(K).SelectSingleNode("@yellow_cards").Value)
                            strGSMEstJg.appearances = Trim(GsmStatistics.Item(K).SelectSingleNode("@appearances").Value)
                            strGSMEstJg.penalty_goals = Trim(GsmStatistics.Item(K).SelectSingleNode("@penalty_goals").Value)
                            strGSMEstJg.assists = Trim(GsmStatistics.Item(K).SelectSingleNode("@assists").Value)
                            strGSMEstJg.goals = Trim(GsmStatistics.Item(K).SelectSingleNode("@goals").Value)
                            Query = "SELECT * FROM Palmares_Jugadores"
                            Query = Query & " WHERE idTipoProtagonista  = 6"
                            ' The player key is the caller's idJugador. The feed is not used to
                            ' look the player up.
                            Query = Query & " AND idProtagonista  = " & Trim(idJugador)
                            Query = Query & " AND idCompeUnico = " & Trim(idCompeUnico)
                            Query = Query & " AND Year = " & Trim(idTemporada)
                            Query = Query & " AND idEquipo = " & Trim(idEquipo)
                            Rs = New ADODB.Recordset
                            Rs.Open(Query, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Rs.EOF = True Then
                                Rs.AddNew()
                                Rs.Fields("idTipoProtagonista").Value = 6
                                Rs.Fields("idProtagonista").Value = idJugador
                                Rs.Fields("idEquipo").Value = idEquipo
                                Rs.Fields("Year").Value = idTemporada
                                Rs.Fields("idCompeUnico").Value = idCompeUnico
                                Rs.Fields("idEquipoElvitra").Value = CInt(idEquipoElvitra)
                                Rs.Fields("idCompeElvitra").Value = CInt(idCompeElvitraBD)

                                If IsNumeric(strGSMEstJg.appearances) Then
                                    Rs.Fields("NPJ").Value = CInt(strGSMEstJg.appearances)
                                Else
                                    Rs.Fields("NPJ").Value = -1
                                End If

                                If IsNumeric(strGSMEstJg.goals) Then
                                    Rs.Fields("NGF").Value = CInt(strGSMEstJg.goals)
                                Else
                                    Rs.Fields("NGF").Value = -1
                                End If
                                If IsNumeric(strGSMEstJg.yellow_cards) Then
                                    Rs.Fields("NTA").Value = CInt(strGSMEstJg.yellow_cards)
                                Else
                                    Rs.Fields("NTA").Value = -1
                                End If
                                If IsNumeric(strGSMEstJg.red_cards) Then
                                    Rs.Fields("NTR").Value = CInt(strGSMEstJg.red_cards)
                                Else
                                    Rs.Fields("NTR").Value = -1
                                End If
                                If IsNumeric(strGSMEstJg.substitute_in) Then
                                    Rs.Fields("NVE").Value = CInt(strGSMEstJg.substitute_in)
                                    Rs.Fields("NPT").Value = Rs.Fields("NPJ").Value - CInt(strGSMEstJg.substitute_in) ' Partidos Enteros = Partidos Jugados - Partidos entrado
                                Else
                                    Rs.Fields("NVE").Value = -1
                                    Rs.Fields("NPT").Value = -1
                                End If
                                If IsNumeric(strGSMEstJg.substitute_out) Then
                                    Rs.Fields("NVC").Value = CInt(strGSMEstJg.substitute_out)
                                Else
                                    Rs.Fields("NVC").Value = -1
                                End If
                                Rs.Fields("NGC").Value = -1
                                Rs.Fields("Pais").Value = "ZZZ"
                                Rs.Fields("usrModif").Value = lMaquinaGSM
                            Else
                                ' Actualizamos   
                                If IsNumeric(strGSMEstJg.appearances) Then
                                    If Rs.Fields("NPJ").Value < CInt(strGSMEstJg.appearances) Then
                                        Rs.Fields("NPJ").Value = CInt(strGSMEstJg.appearances)
                                        If IsNumeric(strGSMEstJg.goals) Then
                                            Rs.Fields("NGF").Value = CInt(strGSMEstJg.goals)
                                        Else
                                            Rs.Fields("NGF").Value = -1
                                        End If
                                        If IsNumeric(strGSMEstJg.yellow_cards) Then
                                            Rs.Fields("NTA").Value = CInt(strGSMEstJg.yellow_cards)
                                        Else
                                            Rs.Fields("NTA").Value = -1
                                        End If
                                        If IsNumeric(strGSMEstJg.red_cards) Then
                                            Rs.Fields("NTR").Value = CInt(strGSMEstJg.red_cards)
                                        Else
                                            Rs.Fields("NTR").Value = -1
                                        End If
                                        If IsNumeric(strGSMEstJg.substitute_in) Then
                                            Rs.Fields("NVE").Value = CInt(strGSMEstJg.substitute_in)
                                            Rs.Fields("NPT").Value = Rs.Fields("NPJ").Value - CInt(strGSMEstJg.substitute_in) ' Partidos Enteros = Partidos Jugados - Partidos entrado
                                        Else
                                            Rs.Fields("NVE").Value = -1
                                            Rs.Fields("NPT").Value = -1
                                        End If
                                        If IsNumeric(strGSMEstJg.substitute_out) Then
                                            Rs.Fields("NVC").Value = CInt(strGSMEstJg.substitute_out)
                                        Else
                                            Rs.Fields("NVC").Value = -1
                                        End If
                                        Rs.Fields("NGC").Value = -1
                                        Rs.Fields("NMJ").Value = -1
                                        Rs.Fields("usrModif").Value = lMaquinaGSM
                                    End If
                                Else
                                    ' Only an existing row logs a non-numeric appearances value.
                                    ' On insert the same case stores NPJ -1 without a log line.
                                    Call WriteLog("NPJ = "", no se da de alta. Nb GSM = " & NbCompeGsm & ",  IdElvitra = " & idCompeElvitraBD & " ó Temporada no identificada, temporada GSM = " & _
                                        Trim(nbTemporada) & ", idUnicoGsm = " & idCompeGsmUnico)

                                End If

                            End If
                            ' Runs after both branches, so a found but unchanged row is still sent
                            ' to Update.
                            Rs.Update()
                            Rs.Close()
                            Rs = Nothing
                        Else
                            ' Despite its wording, this message fires when no competition was
                            ' resolved. The season is not checked in this method.
                            Call WriteLog("Temporada no casada, Nb GSM = " & NbCompeGsm & ",  IdElvitra = " & idCompeElvitraBD & " ó Temporada no identificada, temporada GSM = " & _
                                Trim(nbTemporada) & ", idUnicoGsm = " & idCompeGsmUnico)

                        End If
                    Next K
                    GsmStatistics = Nothing
                End If

            Next Kx
            '-------------------------------------
            XmlPlayers = Nothing

        Catch Fi4
            Call WriteLog(Fi4.ToString)
            XmlFileC = Nothing
            Exit Sub
        End Try
        XmlFileC = Nothing
    End Sub
    ''' <summary>
    ''' Stores the GSM player id on the first sport-1 Jugadores row with this idJugador, overwriting
    ''' any earlier value. Nothing is written when there is no such row.
    ''' </summary>
    Public Sub CasarJugadorConIdGsm(ByVal idJugador As Integer, ByVal idJugadorGsm As Integer)
        Dim Rs As ADODB.Recordset
        Dim Query As String
        Query = "SELECT * FROM Jugadores WHERE idDeporte = 1 AND idJugador = " & Trim(idJugador)
        Rs = New ADODB.Recordset
        Rs.Open(Query, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Rs.EOF = False Then
            Rs.Fields("idJugadorGSM").Value = idJugadorGsm
            Rs.Update()
        End If
        Rs.Close()
        Rs = Nothing
    End Sub
End Module

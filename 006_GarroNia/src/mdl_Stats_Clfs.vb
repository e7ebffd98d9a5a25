' Loads basketball standings from XML feeds into the Clasificacion table, keyed by competition,
' round (Jornada) and local team id. One path downloads a Stats standings document, saves a
' timestamped copy and, through ActualizaPuestClf, writes the conference and division ranks of
' each team into rows that already exist. The other path takes an already loaded document:
' CargarNodoLiga creates or refreshes full rows, CargarNodoConferencia and CargarNodoDivision then
' overwrite PuestoC and Puesto, and CalculoGB derives games behind from the row ranked 1 in each
' group. CargarNodoLiga resets PuestoC and GB to 0, so the other steps only keep their values when
' they run after it.
Imports System.Data.OleDb
Imports System.Xml
Imports ADODB
Imports System.Web


Module mdl_Stats_Clfs

    ''' <summary>
    ''' Holds the standings document that CargarClasificacionStats_NBA downloads, kept at module
    ''' level after the call returns.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' These node lists are module-level and are reassigned by several methods below, so each call
    ''' overwrites whatever a previous call left in them.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    Dim xmlTeams As XmlNodeList
    Dim xmlTeam As XmlNodeList

    
    ''' <summary>
    ''' Chooses the loader by the competition type that GetIdTipoCompe returns; only type 4 has a
    ''' loader, and any other type just shows a message box and loads nothing.
    ''' </summary>
    Public Sub CargarClasificacionStatsI(ByVal sport As String, ByVal idCompeSDAPI As String, ByVal idCompe As Integer)
        Dim TipoCompe As Int16
        TipoCompe = GetIdTipoCompe(idCompe)
        Select Case TipoCompe
            Case 4
                Call CargarClasificacionSDAPI_NBA(sport, idCompeSDAPI, idCompe)
            Case Else
                MsgBox("No esta implementada la carga de la clasificación para esta competición", MsgBoxStyle.Critical, "Atención")
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Downloads the Stats "standings" feed for the competition, stores a copy under DiscoLocal,
    ''' and copies each team's conference and division rank into its Clasificacion row for the last
    ''' finished round; errors are shown, logged and end the load.
    ''' </summary>
    Public Sub CargarClasificacionStats_NBA(ByVal sport As String, ByVal idCompeStats As String, ByVal idCompe As Integer)
        Dim Mal As Boolean
        Dim sUrl As String

        Dim Sede As String

        Dim idEv As String
        Dim desEv As String

        Dim desPar As String

        Dim desItem As String

        Dim SystemDate As String

        Dim SystemYear As String
        Dim SystemMonth As String
        Dim SystemDay As String

        Dim desPath As String

        Dim XmlNd As XmlDocument
        Dim Partido As XmlNode

        Dim item As XmlNode

        Dim vv As Short
        Dim Item1 As Short
        Dim Jornada As Integer

        Dim SystemDate1 As String
        Dim FSystem As String

        Dim SystemDate2 As String
        Dim StDate2 As String
        Dim tgm As Boolean

        Dim Conferencia As String
        Dim Division As String

        Dim XmlNdLig As XmlDocument
        Dim XmlNdDiv As XmlDocument

        Dim Puesto As String


        Dim sFile As String
        Dim sFile1 As String

        ' Format patterns that zero-pad the clock parts to four and two digits, so the year, month
        ' and day always concatenate into a fixed-width yyyyMMdd string.
        SystemDate = "{0:0000}"
        SystemDate1 = "{0:00}"
        SystemDate2 = "{0:00}"

        SystemYear = String.Format(SystemDate, My.Computer.Clock.LocalTime.Year)
        SystemMonth = String.Format(SystemDate1, My.Computer.Clock.LocalTime.Month)
        SystemDay = String.Format(SystemDate2, My.Computer.Clock.LocalTime.Day)

        FSystem = SystemYear & SystemMonth & SystemDay

        ' FechaHoy receives only the eight-digit date, because the time suffix is added to
        ' SystemDate2 afterwards.
        FechaHoy = FSystem

        ' Appends "-HHmmss"; for example 9:05:07 gives "-090507", so FSystem becomes the date, a
        ' dash and six time digits, which keeps file names from the same day distinct.
        SystemDate2 = FSystem & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        SystemDate2 = SystemDate2 & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        SystemDate2 = SystemDate2 & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        FSystem = SystemDate2
        desPath = DiscoLocal & "\Drasara\stats\Clasificaciones\nba"

        Call CrearDirectoriosNecesarios(desPath)
        ' The round written to is the highest finished round in Calendario, not a round taken from
        ' the feed.
        Jornada = AdivinarJoranadaClf(idCompe)
        '------------------------------------- Liga
        sUrl = StatsCrearURLDescarga(sport, idCompeStats, "standings", "")
        Try

            ' The file name combines the trimmed sport, "nba" and the timestamp, so every run
            ' saves a new file instead of replacing an older one.
            sFile = desPath & "\file_Compes_" & Trim(sport) & "_nba" & "_" & FSystem & ".xml"
            XmlFileEv = New XmlDocument
            ' Load both fetches and parses the URL; a network or XML error skips the save and goes
            ' straight to the Catch block.
            XmlFileEv.Load(sUrl)
            XmlFileEv.Save(sFile)

            XmlEvents = XmlFileEv.SelectNodes("//divisions/division")

            ' Walks every division, then every team inside it; both loop indexes are Short, so
            ' each list can hold at most 32767 entries.
            For Item1 = 0 To XmlEvents.Count - 1
                ' This divisionId value is never used, because Division is overwritten with the
                ' team's division rank before ActualizaPuestClf is called.
                Division = Trim(XmlEvents(Item1).SelectSingleNode("divisionId").InnerText)
                xmlItem = XmlEvents(Item1).SelectNodes("teams/team")
                For vv = 0 To xmlItem.Count - 1
                    Sede = Trim(xmlItem(vv).SelectSingleNode("teamId").InnerText)
                    xmlPar = xmlItem(vv).SelectNodes("conference")
                    ' Takes the rank from the first conference element of the team; if that
                    ' element or its rank is missing, the exception ends the whole load, so the
                    ' teams after it are not updated.
                    Conferencia = Trim(xmlPar(0).SelectSingleNode("rank").InnerText)
                    xmlPar = xmlItem(vv).SelectNodes("division")
                    Division = Trim(xmlPar(0).SelectSingleNode("rank").InnerText)
                    ' Passes 3 as the sport id for the team lookup, with the conference rank going
                    ' to PuestoC and the division rank to Puesto.
                    Call ActualizaPuestClf(3, idCompe, Jornada, Sede, Conferencia, Division)
                Next

            Next

            XmlEvents = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString())
            Mal = True
            WriteLogFutbol("Error, CargarClasificacionStats_NBA, Err: " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the highest Jornada in Calendario for the competition among rows with idEstado 7, or
    ''' 0 when no such row exists.
    ''' </summary>
    Function AdivinarJoranadaClf(ByVal idCompe As Integer) As Integer
        Dim sSQL As String
        Dim resp As Integer
        Dim rsAux As Recordset
        resp = 0

        sSQL = "SELECT MAX(Jornada) FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND idEstado = 7"
        rsAux = New Recordset
        rsAux.Open(sSQL, bdMySqlM)
        If Not rsAux.EOF Then
            ' MAX over no matching rows still returns one row holding NULL, so this check is what
            ' makes the result 0 in that case.
            If Not IsDBNull(rsAux.Fields(0).Value) Then
                resp = rsAux.Fields(0).Value
            End If
        End If
        rsAux.Close()
        rsAux = Nothing
        AdivinarJoranadaClf = resp
    End Function

    ''' <summary>
    ''' Creates or updates one Clasificacion row per league ranking node, filling totals, home and
    ''' away splits and win percentages, and resetting the columns that later steps fill.
    ''' </summary>
    Public Sub CargarNodoLiga(ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal XmlNd As XmlDocument)

        Dim Item1 As Short
        Dim Item As XmlNode
        Dim Mal As Boolean

        Dim Temporada As Integer
        Dim iGrupo As String
        Dim sNombEq As String
        Dim iPuesto As String

        Dim iPuntos As Integer
        Dim sSQL As String

        Dim rs As ADODB.Recordset

        ' Later code reads the sport id from strSDAPI, and the rows are written with phase 0.
        strSDAPI.idCompe = idCompe
        strSDAPI.CodFase = 0

        Temporada = GetTemporadaCompe(idCompe)

        ' Leagues Information

        ' '//Stats/   teamStandings/   stages/   stage/   league/   ranking
        xmlPar = XmlNd.SelectNodes("teamStandings/stages/stage/league/ranking")
        Dim Partidos As Integer
        ' Partidos is just the number of ranking nodes found; zero means nothing is written.
        Partidos = xmlPar.Count()
        szMensaje = ""

        ' End Leagues Information

        If Partidos <> 0 Then
            For Item1 = 0 To xmlPar.Count - 1
                Item = xmlPar(Item1)
                ResetStrParSDAPI()
                ' The feed's contestantId attribute is the team key that GetCodEqGs_SDAPI maps to
                ' the local idEquipo.
                strParSDAPI.home_team_id = Item.SelectSingleNode("@contestantId").Value
                iGrupo = ""
                sNombEq = ""
                iPuesto = "0"
                ' iGrupo, sNombEq and iPuesto are reset for each team before the lookup, so
                ' nothing carries over from the team before.
                strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, iGrupo, sNombEq, iPuesto)
                '-------------------------------------
                sSQL = "SELECT * FROM Clasificacion WHERE idDeporte = " & Trim(strSDAPI.idDeporte)
                sSQL = sSQL & " AND idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
                sSQL = sSQL & " AND idEquipo = " & Trim(strParSDAPI.idLoc)
                rs = New ADODB.Recordset
                ' A dynamic, optimistic-lock cursor is needed because the row is either added or
                ' edited through this recordset.
                rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Key columns are written only for a new row; an existing row keeps its season,
                ' phase and Grupo and only has its statistics replaced.
                If rs.EOF Then
                    rs.AddNew()
                    rs.Fields("idDeporte").Value = strSDAPI.idDeporte
                    rs.Fields("Temporada").Value = Temporada
                    rs.Fields("idCompe").Value = idCompe
                    rs.Fields("CodFase").Value = strSDAPI.CodFase
                    rs.Fields("Jornada").Value = Jornada
                    rs.Fields("idEquipo").Value = strParSDAPI.idLoc
                    ' Grupo gets the value of iPuesto, which starts as "0" before the lookup.
                    rs.Fields("Grupo").Value = iPuesto
                End If
                ' "Puesto","NPartidosJugados","NPartidosGanados","NPartidosEmpatados","NPartidosPerdidos","NPuntos","NGolesAFavor","NGolesEnContra"
                rs.Fields("Puesto").Value = CInt(Item.SelectSingleNode("@rank").Value)

                ' Draws are always stored as 0, so played equals won plus lost only if the feed's
                ' matchesPlayed agrees.
                rs.Fields("NPartidosJugados").Value = CInt(Item.SelectSingleNode("@matchesPlayed").Value)
                rs.Fields("NPartidosGanados").Value = CInt(Item.SelectSingleNode("@matchesWon").Value)
                rs.Fields("NPartidosEmpatados").Value = 0
                rs.Fields("NPartidosPerdidos").Value = CInt(Item.SelectSingleNode("@matchesLost").Value)
                ' NPuntos holds the win percentage in thousandths with integer division, for
                ' example 30 wins in 45 games gives 30*1000\45 = 666; no games played stores 0
                ' instead of dividing by zero.
                If rs.Fields("NPartidosJugados").Value > 0 Then
                    'El calculo de la columna PCT lo hacemos en milesimas
                    iPuntos = rs.Fields("NPartidosGanados").Value * 1000 \ rs.Fields("NPartidosJugados").Value
                    rs.Fields("NPuntos").Value = iPuntos
                Else
                    rs.Fields("NPuntos").Value = 0
                End If
                rs.Fields("NGolesAFavor").Value = CInt(Item.SelectSingleNode("@pointsScored").Value)
                rs.Fields("NGolesEnContra").Value = CInt(Item.SelectSingleNode("@pointsConceded").Value)

                rs.Fields("NPartidosGanadosCasa").Value = CInt(Item.SelectSingleNode("@homeWon").Value)
                rs.Fields("NPartidosEmpatadosCasa").Value = 0
                rs.Fields("NPartidosPerdidosCasa").Value = CInt(Item.SelectSingleNode("@homeLost").Value)
                ' Home games played is derived as home wins plus home losses rather than read from
                ' the feed.
                rs.Fields("NPartidosJugadosCasa").Value = rs.Fields("NPartidosGanadosCasa").Value + rs.Fields("NPartidosPerdidosCasa").Value
                rs.Fields("NGolesAFavorCasa").Value = CInt(Item.SelectSingleNode("@homePointsScored").Value)
                rs.Fields("NGolesEnContraCasa").Value = CInt(Item.SelectSingleNode("@homePointsConceded").Value)
                ' Testing home wins instead of games played is enough here, because wins above
                ' zero mean played is above zero, and zero wins give a percentage of 0 anyway.
                If rs.Fields("NPartidosGanadosCasa").Value > 0 Then
                    'El calculo de la columna PCT lo hacemos en milesimas
                    iPuntos = rs.Fields("NPartidosGanadosCasa").Value * 1000 \ rs.Fields("NPartidosJugadosCasa").Value
                    rs.Fields("NPuntosCasa").Value = iPuntos
                Else
                    rs.Fields("NPuntosCasa").Value = 0
                End If
                rs.Fields("NPartidosGanadosFuera").Value = CInt(Item.SelectSingleNode("@awayWon").Value)
                rs.Fields("NPartidosEmpatadosFuera").Value = 0
                rs.Fields("NPartidosPerdidosFuera").Value = CInt(Item.SelectSingleNode("@awayLost").Value)
                rs.Fields("NPartidosJugadosFuera").Value = rs.Fields("NPartidosGanadosFuera").Value + rs.Fields("NPartidosPerdidosFuera").Value
                ' Away games played is also wins plus losses, so a team with no away games gets 0
                ' instead of a division by zero.
                If rs.Fields("NPartidosJugadosFuera").Value <> 0 Then
                    'El calculo de la columna PCT lo hacemos en milesimas
                    iPuntos = rs.Fields("NPartidosGanadosFuera").Value * 1000 \ rs.Fields("NPartidosJugadosFuera").Value
                    rs.Fields("NPuntosFuera").Value = iPuntos
                Else
                    rs.Fields("NPuntosFuera").Value = 0
                End If
                rs.Fields("NGolesAFavorFuera").Value = CInt(Item.SelectSingleNode("@awayPointsScored").Value)
                rs.Fields("NGolesEnContraFuera").Value = CInt(Item.SelectSingleNode("@awayPointsConceded").Value)
                '-------------------------------------
                rs.Fields("PuestoC").Value = 0
                ' These columns are reset on every load; PuestoC and GB only get real values from
                ' CargarNodoConferencia and CalculoGB when those run afterwards.
                rs.Fields("idEstado").Value = 0
                rs.Fields("DifPuestos").Value = 0
                rs.Fields("GB").Value = 0
                rs.Fields("Clasificado").Value = 0
                rs.Fields("YaClasificado").Value = 0
                '-------------------------------------
                rs.Fields("ConG").Value = CInt(Item.SelectSingleNode("@conferenceWon").Value)
                rs.Fields("ConP").Value = CInt(Item.SelectSingleNode("@conferenceLost").Value)
                ' Conference games played is derived as conference wins plus conference losses.
                rs.Fields("ConJ").Value = rs.Fields("ConG").Value + rs.Fields("ConP").Value
                '-------------------------------------
                rs.Update()
                ' The recordset is closed after each team, so every row is saved before the next
                ' team is read.
                rs.Close()
                rs = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs the games-behind calculation once for each distinct Grupo stored for the competition
    ''' and round.
    ''' </summary>
    Public Sub CalculoGB(ByVal idCompe As Integer, ByVal Jornada As Int16)
        Dim rs As Recordset
        Dim sSQL As String
        Dim iGrupo As Integer


        sSQL = "SELECT DISTINCT(Grupo) FROM Clasificacion WHERE idCompe = " & Trim(idCompe)
        sSQL = sSQL & " AND Jornada = " & Trim(Jornada)
        rs = New Recordset
        rs.Open(sSQL, bdMySqlM)
        While Not rs.EOF
            iGrupo = rs.Fields("Grupo").Value
            Call CalculoGBGrupo(idCompe, iGrupo, Jornada)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Writes GB for every row of one group, in Puesto order, measuring each team against the wins
    ''' and losses of the row ranked 1.
    ''' </summary>
    Public Sub CalculoGBGrupo(ByVal idCompe As Integer, ByVal iGrupo As Integer, ByVal Jornada As Int16)
        Dim rs As Recordset
        Dim sSQL As String
        Dim GanadosLider, PerdidosLider As Integer
        Dim Valor1, Valor2 As Integer
        Dim difEq As Integer

        GanadosLider = 0
        PerdidosLider = 0

        sSQL = "SELECT * FROM Clasificacion WHERE idCompe = " & Trim(idCompe)
        sSQL = sSQL & " AND Jornada = " & Trim(Jornada)
        sSQL = sSQL & " AND Grupo = " & Trim(iGrupo)
        ' Ordering by Puesto makes the leader the first row, so its totals are known before any
        ' other row is computed; if the group has no Puesto 1, the leader totals stay 0.
        sSQL = sSQL & " ORDER BY Puesto"

        rs = New Recordset
        rs.Open(sSQL, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While rs.EOF = False
            ' Each row with Puesto 1 sets the leader totals and gets GB 0.
            If rs.Fields("Puesto").Value = 1 Then
                GanadosLider = rs.Fields("NPartidosGanados").Value
                PerdidosLider = rs.Fields("NPartidosPerdidos").Value
                rs.Fields("GB").Value = 0
            Else
                ' Games behind doubled: the leader's extra wins plus the team's extra losses; for
                ' example a 40-10 leader and a 35-14 team give 5 + 4 = 9.
                Valor1 = (GanadosLider - rs.Fields("NPartidosGanados").Value) + (rs.Fields("NPartidosPerdidos").Value - PerdidosLider)

                ' Stores half of that in hundredths, so 9 becomes 450, meaning 4.5 games;
                ' Valor1*100 is always even, so the division leaves no fraction.
                Valor2 = Valor1 * 100 / 2

                rs.Fields("GB").Value = Valor2
            End If
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Copies each team's conference rank from the conferences nodes into PuestoC, only for rows
    ''' CargarNodoLiga has already created.
    ''' </summary>
    Public Sub CargarNodoConferencia(ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal XmlNd As XmlDocument)

        Dim Partidos As Integer
        Dim Item1 As Short
        Dim Item2 As Short
        Dim Item As XmlNode
        Dim Mal As Boolean

        Dim iGrupo As String
        Dim sNombEq As String
        Dim iPuesto As String
        Dim sSQL As String

        Dim rs As ADODB.Recordset


        strSDAPI.idCompe = idCompe
        strSDAPI.CodFase = 0

        ' Leagues Information

        ' '//Stats/   teamStandings/   stages/   stage/   conferences
        xmlPar = XmlNd.SelectNodes("teamStandings/stages/stage/conferences")
        Partidos = xmlPar.Count()
        szMensaje = ""

        ' End Leagues Information

        If Partidos <> 0 Then
            For Item1 = 0 To Partidos - 1
                ' Each conferences node can hold several conference elements, and all of their
                ' rankings are processed together.
                xmlItem = xmlPar(Item1).SelectNodes("conference/ranking")

                For Item2 = 0 To xmlItem.Count - 1
                    iGrupo = ""
                    sNombEq = ""
                    iPuesto = "0"
                    ResetStrParSDAPI()
                    strParSDAPI.home_team_id = xmlItem(Item2).SelectSingleNode("@contestantId").Value
                    strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, iGrupo, sNombEq, iPuesto)
                    sSQL = "SELECT * FROM Clasificacion WHERE idDeporte = " & Trim(strSDAPI.idDeporte)
                    sSQL = sSQL & " AND idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
                    sSQL = sSQL & " AND idEquipo = " & Trim(strParSDAPI.idLoc)
                    rs = New ADODB.Recordset
                    rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' A team with no row for this competition and round is skipped, not inserted.
                    If Not rs.EOF Then
                        rs.Fields("PuestoC").Value = CInt(xmlItem(Item2).SelectSingleNode("@rank").Value)
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                Next
                xmlItem = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Overwrites Puesto with each team's division rank, so after it runs Puesto is no longer the
    ''' league rank that CargarNodoLiga stored.
    ''' </summary>
    Public Sub CargarNodoDivision(ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal XmlNd As XmlDocument)

        Dim Partidos As Integer
        Dim Item1 As Short
        Dim Item2 As Short
        Dim Item As XmlNode
        Dim Mal As Boolean

        Dim iGrupo As String
        Dim sNombEq As String
        Dim iPuesto As String
        Dim sSQL As String

        Dim rs As ADODB.Recordset


        strSDAPI.idCompe = idCompe
        strSDAPI.CodFase = 0

        ' Leagues Information

        ' '//Stats/   teamStandings/   stages/   stage/   divisions
        xmlPar = XmlNd.SelectNodes("teamStandings/stages/stage/divisions")
        Partidos = xmlPar.Count()
        szMensaje = ""

        ' End Leagues Information

        If Partidos <> 0 Then
            For Item1 = 0 To Partidos - 1
                xmlItem = xmlPar(Item1).SelectNodes("division/ranking")

                For Item2 = 0 To xmlItem.Count - 1
                    iGrupo = ""
                    sNombEq = ""
                    iPuesto = "0"
                    ResetStrParSDAPI()
                    strParSDAPI.home_team_id = xmlItem(Item2).SelectSingleNode("@contestantId").Value
                    strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, iGrupo, sNombEq, iPuesto)
                    sSQL = "SELECT * FROM Clasificacion WHERE idDeporte = " & Trim(strSDAPI.idDeporte)
                    sSQL = sSQL & " AND idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
                    sSQL = sSQL & " AND idEquipo = " & Trim(strParSDAPI.idLoc)
                    rs = New ADODB.Recordset
                    rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        ' CalculoGBGrupo takes Puesto 1 as the leader, so running it after this
                        ' step measures games behind against the division rank.
                        rs.Fields("Puesto").Value = CInt(xmlItem(Item2).SelectSingleNode("@rank").Value)
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                Next
                xmlItem = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the competition's idTipoClasificacion is 10000 or more; a missing
    ''' competition or any exception returns False.
    ''' </summary>
    Public Function CheckIdHayQueCargarClf(ByVal idCompe As Integer) As Boolean
        Dim rsAux As ADODB.Recordset
        Dim SQL As String
        CheckIdHayQueCargarClf = False
        Try
            SQL = " SELECT idTipoClasificacion FROM Competiciones WHERE"
            SQL = SQL & " idCompe = " & Trim(idCompe)

            rsAux = New Recordset
            rsAux.Open(SQL, bdMySqlM)
            If Not rsAux.EOF Then
                ' The 10000 threshold is the only rule the code uses to decide that standings must
                ' be loaded.
                If rsAux.Fields("idTipoClasificacion").Value >= 10000 Then
                    CheckIdHayQueCargarClf = True
                End If
            End If
            rsAux.Close()
            rsAux = Nothing
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Writes a division rank to Puesto and a conference rank to PuestoC for one team, found by its
    ''' Stats id; rows are updated only and never created.
    ''' </summary>
    Public Sub ActualizaPuestClf(ByVal idDeporte As Integer, ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal sidEqStats As String, ByVal sPuestoC As String, ByVal sPuestoD As String)
        Dim rsAux As Recordset

        Dim IdEq As Integer
        Dim nGrupo As String
        Dim sNombEq As String
        Dim sPuesto As String

        Dim sSQL As String
        nGrupo = ""
        sNombEq = ""
        sPuesto = ""

        ' Maps the Stats team id to the local idEquipo for the given sport; the other three
        ' arguments start empty before the call.
        IdEq = GetCodEqGs_STATS(idDeporte, sidEqStats, nGrupo, sNombEq, sPuesto)

        sSQL = "SELECT * FROM Clasificacion WHERE idCompe = " & Trim(idCompe)
        sSQL = sSQL & " AND Jornada =" & Trim(Jornada)
        sSQL = sSQL & " AND idEquipo =" & Trim(IdEq)

        Try
            rsAux = New Recordset
            rsAux.Open(sSQL, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' With no matching row nothing is written, and any error while opening or updating is
            ' ignored without a message or log entry.
            If Not rsAux.EOF Then
                rsAux.Fields("Puesto").Value = Trim(sPuestoD)
                rsAux.Fields("PuestoC").Value = Trim(sPuestoC)
                rsAux.Update()
            End If
            rsAux.Close()
            rsAux = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Module

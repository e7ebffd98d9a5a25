' Downloads NBA squad lists from two XML feeds and writes them into the MySQL tables Jugadores and
' JugadoresTemporadas through ADODB recordsets on Globales.bdMySQL. BajarPlantillasNBA reads three
' pages of a squads feed, while StatsBajarPlantillasNBA loads credentials with STATS_Configuracion
' and then fetches one signed URL per team, passing each document to
' StatsCargarJugadoresPlantilla. Both paths first clear a team's squad with BorrarPlantillaEquipo.
' For each player they call CasarDefinirJugador to match an existing row, create a row when it
' returns -1, and add the season squad row unless the id is -3. The module-level StrPlayer carries
' the current player from the feed loop into CasarDefinirJugador and the creation functions, so it
' must be filled before those calls.
Imports System.Xml

Module Mdl_Plantillas_NBA

    ''' <summary>
    ''' Holds the document currently being processed; both download paths reassign it for every page
    ''' or team, so it only ever reflects the latest load.
    ''' </summary>
    Private XmlFileEv As XmlDocument
    ''' <summary>
    ''' Node lists shared across methods: StatsCargarJugadoresPlantilla overwrites XmlJug and
    ''' XmlData on every call, so they are not stable between calls.
    ''' </summary>
    Private XmlEvents As XmlNodeList
    Private XmlJug As XmlNodeList
    Private XmlData As XmlNodeList

    ''' <summary>
    ''' One player's data as read from a feed, all kept as strings; numeric values such as Dorsal
    ''' are converted only when written to the database.
    ''' </summary>
    Public Structure STR_STATS_PLAYER
        Public Dorsal As String
        Public nbJugador As String
        Public idJugadorElvitra As String
        Public idJugador As String
        Public fechaNac As String
        Public Altura As String
        Public Peso As String
        Public Pais As String
        Public nombre As String
        Public apellidos As String
        Public demarcacion As String
        Public localidad As String
    End Structure

    ''' <summary>
    ''' Filled by STATS_Configuracion and read by StatsCrearURLDescarga to build and sign request
    ''' URLs.
    ''' </summary>
    Public Structure STR_STATS_ACCESS
        Public url As String
        Public key As String
        Public secret As String
    End Structure


    Public Const USUARIO_ZENVIVIA As String = "<OUTLET_AUTH_KEY_1>"
    Public Const USUARIO_OPTAES As String = "<OUTLET_AUTH_KEY_2>"

    ''' <summary>
    ''' Template whose UUU, CCC and NNN markers are replaced with the user key, the competition id
    ''' and the page number in BajarPlantillasNBA.
    ''' </summary>
    Public Const URL_NBA_PLANTILLAS As String = "http://api.performfeeds.com/basketballdata/squads/UUU?tmcl=CCC&_rt=b&_fmt=xml&_pgNm=NNN"

    Public StatsAccess As STR_STATS_ACCESS

    ''' <summary>
    ''' Shared current player; CasarDefinirJugador reads nbJugador, apellidos and fechaNac from it
    ''' rather than from its parameters, and StatsDefinirJugador takes every column from it.
    ''' </summary>
    Public StrPlayer As STR_STATS_PLAYER


    ''' <summary>
    ''' Imports the squads for the single active competition found by the query below, page by page;
    ''' a competition query with no row means nothing is downloaded and only the recordset is
    ''' closed.
    ''' </summary>
    Public Sub BajarPlantillasNBA()

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim idEquipoSDAPI As String
        Dim idCompe As Integer
        Dim idCompeSDAPI As String
        Dim temporada As Integer
        Dim idJugadorSDAPI As String
        Dim jerarquia As String
        Dim objSportsURL As String
        Dim idEquipo As Integer
        Dim idJugador As Integer

        Dim pagina As Short

        Dim xmlstrFile As String
        Dim k As Short
        Dim j As Short


        sSQL = "SELECT idCompe, idCompeSDAPI, Temporada  FROM Competiciones WHERE idCompeUnico = 6202 AND idEstado = 0"
        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL)

        If rs.EOF = False Then

            idCompe = rs.Fields("idCompe").Value
            idCompeSDAPI = Trim(rs.Fields("idCompeSDAPI").Value)
            temporada = rs.Fields("Temporada").Value
            pagina = 1
            ' A fixed three pages are requested (pagina 1, 2 and 3), whatever the feed actually
            ' contains.
            Do While pagina <= 3
                objSportsURL = URL_NBA_PLANTILLAS
                objSportsURL = Replace(objSportsURL, "UUU", USUARIO_OPTAES)
                objSportsURL = Replace(objSportsURL, "CCC", idCompeSDAPI)
                ' Trim turns the Short page number into text, so page 2 yields "2" in the _pgNm
                ' parameter.
                objSportsURL = Replace(objSportsURL, "NNN", Trim(pagina))


                Try
                    XmlFileEv = New System.Xml.XmlDocument
                    XmlFileEv.Load(objSportsURL)
                Catch ex As Exception
                    MsgBox("BajarPlantillasNBA: No se ha podido cargar el archivo: " & objSportsURL & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
                    rs.Close()
                    rs = Nothing
                    Exit Sub
                End Try

                Try
                    ' Each page is kept as a local copy named by page number, for example
                    ' Nba_squads_1.xml; save errors are swallowed so they never stop the import.
                    xmlstrFile = Globales.DiscoBase & "\drasara\tmp\Nba_squads_" & Trim(pagina) & ".xml"
                    XmlFileEv.Save(xmlstrFile)
                Catch ex As Exception
                End Try

                ' Selects the squad children of the teamSquads root element of the loaded page.
                XmlEvents = XmlFileEv.SelectNodes("teamSquads/squad")

                For k = 0 To XmlEvents.Count - 1

                    jerarquia = Trim(XmlEvents.Item(k).SelectSingleNode("@type").Value)

                    ' Only squads typed "club" are imported; any other type is skipped entirely.
                    If jerarquia = "club" Then

                        idEquipoSDAPI = Trim(XmlEvents.Item(k).SelectSingleNode("@contestantId").Value)

                        idEquipo = GetidEquipoUsandoSDAPI(idEquipoSDAPI)

                        ' A team with no local match comes back as -1 and is skipped, so unknown
                        ' teams never have their squad cleared.
                        If idEquipo > 0 Then

                            ' Clearing before re-adding means the squad ends up holding exactly
                            ' the players found on this page for the team.
                            BorrarPlantillaEquipo(idCompe, temporada, idEquipo)


                            XmlJug = XmlEvents.Item(k).SelectNodes("person")

                            For j = 0 To XmlJug.Count - 1

                                idJugadorSDAPI = Trim(XmlJug.Item(j).SelectSingleNode("@id").Value)

                                Dim nbJugador As String
                                Dim posicion As String
                                Dim pais As String
                                Dim shirtNum As String


                                ' When the position attribute is missing, SelectSingleNode returns
                                ' Nothing and reading Value throws, so such people are treated as
                                ' "Entrenador" and skipped like "Unknown".
                                Try
                                    posicion = Trim(XmlJug.Item(j).SelectSingleNode("@position").Value)
                                Catch ex As Exception
                                    posicion = "Entrenador"
                                End Try

                                If posicion <> "Entrenador" And posicion <> "Unknown" Then

                                    nbJugador = Trim(XmlJug.Item(j).SelectSingleNode("@matchName").Value)
                                    pais = Trim(XmlJug.Item(j).SelectSingleNode("@nationality").Value)
                                    Try
                                        ' A missing shirt number falls back to "0" so the later
                                        ' CShort conversions receive a number.
                                        shirtNum = Trim(XmlJug.Item(j).SelectSingleNode("@shirtNumber").Value)
                                    Catch ex As Exception
                                        shirtNum = "0"
                                    End Try

                                    ' The structure is reset for each player and the full
                                    ' matchName goes into both nbJugador and apellidos, so the
                                    ' surname search in CasarDefinirJugador looks for the whole
                                    ' name; fechaNac stays Nothing, which VB string comparison
                                    ' treats as an empty string.
                                    StrPlayer = New STR_STATS_PLAYER
                                    StrPlayer.nbJugador = nbJugador
                                    StrPlayer.apellidos = nbJugador

                                    ' -1 means no match and triggers creation, -3 means several
                                    ' candidate rows matched and the player is left out of the
                                    ' season squad.
                                    idJugador = CasarDefinirJugador(idEquipo, idJugadorSDAPI, nbJugador, pais, posicion, shirtNum)

                                    If idJugador = -1 Then
                                        idJugador = DefinirJugador(idEquipo, idJugadorSDAPI, nbJugador, pais, posicion, shirtNum)
                                    End If

                                    If idJugador <> -3 Then
                                        AnadirAPlantillaTemporada(idCompe, idEquipo, idJugador, shirtNum)
                                    End If

                                End If

                            Next j
                        End If

                    End If

                Next k

                pagina = pagina + 1

            Loop

        End If

        rs.Close()
        rs = Nothing


    End Sub

    ''' <summary>
    ''' Maps a feed team id to the local idEquipo through Equipos.idEquipoSDAPI, returning -1 when
    ''' no row matches; with several matches the first returned row wins.
    ''' </summary>
    Public Function GetidEquipoUsandoSDAPI(ByVal idEquipoSDAPI As String) As Integer
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        GetidEquipoUsandoSDAPI = -1

        sSQL = "SELECT idEquipo FROM Equipos WHERE idEquipoSDAPI = '" & TextoSQL(idEquipoSDAPI) & "'"

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL)

        If rs.EOF = False Then
            GetidEquipoUsandoSDAPI = rs.Fields("idEquipo").Value
        Else

            GetidEquipoUsandoSDAPI = -1

        End If

        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Finds the local player for a feed player and moves it to idEquipo, updating team, squad team
    ''' and Dorsal. It first tries an exact idJugadorWeb match and otherwise searches by name. It
    ''' returns the matched idJugador, -1 when nothing matched, or -3 when the name search hit more
    ''' than one row.
    ''' </summary>
    Public Function CasarDefinirJugador(ByVal idEquipo As Integer, ByVal idJugadorSDAPI As String, ByVal nbJugador As String, ByVal nbPais As String, ByVal position As String, ByVal shirtNumber As String) As Integer
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim conta As Short
        Dim pApe As String

        Dim nbJugadorElvitra As String = ""

        CasarDefinirJugador = -1


        'Casar por idJugadorSDAPI (idWeb)
        sSQL = "SELECT * FROM Jugadores WHERE idJugadorWeb = '" & TextoSQL(idJugadorSDAPI) & "'"

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Only the first row carrying this idJugadorWeb is updated and returned.
        If rs.EOF = False Then
            CasarDefinirJugador = rs.Fields("idJugador").Value
            rs.Fields("idEquipo").Value = idEquipo

            rs.Fields("Dorsal").Value = CShort(shirtNumber)
            rs.Fields("idEquipoPlantilla").Value = idEquipo

            rs.Update()
            rs.Close()
            rs = Nothing
        Else
            rs.Close()
            rs = Nothing

            ' Single quotes are stripped from both names, and the equality checks in the loop
            ' below use these stripped forms, so a name like A'B is compared as AB.
            pApe = StrPlayer.apellidos
            pApe = Replace(pApe, "'", "")
            nbJugadorElvitra = StrPlayer.nbJugador
            nbJugadorElvitra = Replace(nbJugadorElvitra, "'", "")

            ' Candidates are sport 3 rows whose nbJugador equals the name or whose Apellidos
            ' contain the surname; the loop below then keeps only exact matches.
            sSQL = "SELECT * FROM Jugadores WHERE (nbJugador = '" & TextoSQL(nbJugadorElvitra) & "'"
            sSQL = sSQL & " OR Apellidos LIKE '%" & TextoSQL(pApe) & "%')"
            sSQL = sSQL & " AND idDeporte = 3"

            rs = New ADODB.Recordset
            rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            conta = 0

            ' Every qualifying row is updated and counted; with several matches the returned id is
            ' that of the last one visited.
            Do While rs.EOF = False

                If Trim(rs.Fields("nbJugador").Value) = nbJugadorElvitra Then
                    CasarDefinirJugador = rs.Fields("idJugador").Value
                    rs.Fields("idEquipo").Value = idEquipo
                    rs.Fields("idEquipoPlantilla").Value = idEquipo

                    rs.Fields("idJugadorWeb").Value = idJugadorSDAPI

                    rs.Fields("Dorsal").Value = CShort(shirtNumber)

                    rs.Update()
                    conta = conta + 1
                ElseIf Trim(rs.Fields("Apellidos").Value) = pApe And Trim(rs.Fields("FechaNac").Value) = StrPlayer.fechaNac Then
                    CasarDefinirJugador = rs.Fields("idJugador").Value
                    rs.Fields("idEquipo").Value = idEquipo
                    rs.Fields("idEquipoPlantilla").Value = idEquipo

                    rs.Fields("idJugadorWeb").Value = idJugadorSDAPI

                    rs.Fields("Dorsal").Value = CShort(shirtNumber)

                    rs.Update()
                    conta = conta + 1
                End If

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing

            ' With two or more matches the feed id is removed again from every row that received
            ' it, and -3 tells callers to skip the player; zero matches leaves -1 so the caller
            ' creates a new row.
            If conta > 1 Then
                CasarDefinirJugador = -3
                MarchaAtrasEnidJugadorWeb(idJugadorSDAPI)
                MsgBox("Encontrado dos Jugadores para " & nbJugadorElvitra & " " & pApe, MsgBoxStyle.Critical, "Atencion")

            End If

        End If


    End Function

    ''' <summary>
    ''' Blanks idJugadorWeb on every Jugadores row holding the given feed id, undoing the links
    ''' written during an ambiguous name match.
    ''' </summary>
    Public Sub MarchaAtrasEnidJugadorWeb(ByVal idJugadorSDAPI As String)
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        sSQL = "SELECT * FROM Jugadores WHERE idJugadorWeb = '" & TextoSQL(idJugadorSDAPI) & "'"

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False

            rs.Fields("idJugadorWeb").Value = ""

            rs.Update()

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Resolves a feed nationality to the local Pais code by checking both nbPaisInt and PaisINT;
    ''' the first matching row is used, and "ZZZ" is returned when none match.
    ''' </summary>
    Public Function GetPaisNBA(ByVal PaisNBA As String) As String
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        GetPaisNBA = "ZZZ"

        sSQL = "SELECT Pais FROM Paises WHERE nbPaisInt = '" & TextoSQL(PaisNBA) & "' OR PaisINT ='" & TextoSQL(PaisNBA) & "'"

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL)

        If rs.EOF = False Then
            GetPaisNBA = Trim(rs.Fields("Pais").Value)
        End If

        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Removes the competition's season squad rows for a team and moves that team's sport 3 players
    ''' to idEquipo 9999 and idEquipoPlantilla 881. Players found again in the feed are then
    ''' reassigned by CasarDefinirJugador and AnadirAPlantillaTemporada. Each statement has its own
    ''' Try, so the update still runs if the delete fails, and errors are never reported.
    ''' </summary>
    Public Sub BorrarPlantillaEquipo(ByVal idCompe, ByVal Temporada, ByVal idEquipo)
        Dim sSQL As String


        Try
            sSQL = "DELETE FROM JugadoresTemporadas WHERE idCompe = " & Trim(idCompe) & " AND idEquipo = " & Trim(idEquipo)
            Globales.bdMySQL.Execute(sSQL)

        Catch ex As Exception

        End Try

        Try

            sSQL = "UPDATE Jugadores SET idEquipo = 9999, idEquipoPlantilla = 881 WHERE idDeporte = 3 AND idEquipo = " & Trim(idEquipo)

            Globales.bdMySQL.Execute(sSQL)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Adds the player to JugadoresTemporadas for this competition and team only if no such row
    ''' exists, so repeated calls never duplicate it. It then always sets the player's team, squad
    ''' team and Dorsal in Jugadores.
    ''' </summary>
    Public Sub AnadirAPlantillaTemporada(ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal idJugador As Integer, ByVal shirtNumber As String)
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        sSQL = "SELECT * FROM JugadoresTemporadas WHERE idJugador = " & Trim(idJugador)
        sSQL = sSQL & " AND idEquipo = " & Trim(idEquipo)
        sSQL = sSQL & " AND idCompe = " & Trim(idCompe)

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF Then

            rs.AddNew()

            rs.Fields("idDeporte").Value = 3
            rs.Fields("idCompe").Value = idCompe
            ' New season squad rows are stored with Temporada, idEquipoClub, idEquipoPlantilla and
            ' idEstado all set to 0.
            rs.Fields("Temporada").Value = 0

            rs.Fields("idEquipo").Value = idEquipo
            rs.Fields("idJugador").Value = idJugador
            rs.Fields("Dorsal").Value = CShort(shirtNumber)
            rs.Fields("idEquipoClub").Value = 0
            rs.Fields("idEquipoPlantilla").Value = 0
            rs.Fields("idEstado").Value = 0

            rs.Update()

        End If

        rs.Close()
        rs = Nothing

        sSQL = "SELECT * FROM Jugadores WHERE idJugador = " & Trim(idJugador)

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            rs.Fields("idEquipo").Value = idEquipo
            rs.Fields("idEquipoPlantilla").Value = idEquipo
            rs.Fields("Dorsal").Value = CShort(shirtNumber)

            rs.Update()
        End If

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Creates a Jugadores row for a feed player not found by CasarDefinirJugador, deriving
    ''' idDemarcacion from the position text, for example "Point Guard" gives 2, "Center" gives 5
    ''' and any unlisted text gives 3.
    ''' </summary>
    Public Function DefinirJugador(ByVal idEquipo As String, ByVal idJugadorSDAPI As String, ByVal nbJugador As String, ByVal nbPais As String, ByVal position As String, ByVal shirtNumber As String) As Integer
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim idDemarcacion As Short
        Dim idJugadorInt

        DefinirJugador = -1

        Select Case position
            Case "Unknow"
                idDemarcacion = 1
            Case "Forward"
                idDemarcacion = 3
            Case "Guard"
                idDemarcacion = 2
            Case "Power Forward"
                idDemarcacion = 3
            Case "Guard Forward"
                idDemarcacion = 6
            Case "Center"
                idDemarcacion = 5
            Case "Shooting Guard"
                idDemarcacion = 2
            Case "Point Guard"
                idDemarcacion = 2
            Case "Small Forward"
                idDemarcacion = 3
            Case Else
                idDemarcacion = 3
        End Select


        ' The new id is computed before the existence check and is the value returned at the end.
        idJugadorInt = GetJugadorId(3)

        sSQL = "SELECT * FROM Jugadores WHERE idJugadorWeb = '" & TextoSQL(Trim(idJugadorSDAPI)) & "'"
        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF Then

            rs.AddNew()

            rs.Fields("idDeporte").Value = 3
            rs.Fields("idJugadorWeb").Value = idJugadorSDAPI
            rs.Fields("idJugador").Value = idJugadorInt
            rs.Fields("idEquipo").Value = idEquipo
            rs.Fields("nbJugador").Value = nbJugador
            rs.Fields("ncJugador").Value = nbJugador
            ' GetPaisNBA converts the nationality, and PaisNac then copies the value just stored
            ' in Pais.
            rs.Fields("Pais").Value = GetPaisNBA(nbPais)
            rs.Fields("idEquipoPlantilla").Value = idEquipo
            rs.Fields("idDemarcacion").Value = idDemarcacion
            ' "9999" is the same birth date value StatsCargarJugadoresPlantilla uses when the feed
            ' gives none.
            rs.Fields("FechaNac").Value = "9999"
            rs.Fields("PaisNac").Value = rs.Fields("Pais").Value

            rs.Fields("Dorsal").Value = CShort(shirtNumber)

            rs.Fields("usrAlta").Value = "AUTOMATICO DE SDAPI"

            rs.Update()

        End If

        rs.Close()
        rs = Nothing

        DefinirJugador = CInt(idJugadorInt)

    End Function


    ''' <summary>
    ''' Next free player id for sport 3, computed as the current maximum plus one, so a maximum of
    ''' 1520 gives 1521.
    ''' </summary>
    Public Function GetJugadorId(ByVal idDeporte As Short) As Integer
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        GetJugadorId = -1


        sSQL = "SELECT MAX(idJugador) FROM Jugadores WHERE idDeporte = 3"

        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL)

        If rs.EOF = False Then
            GetJugadorId = rs.Fields(0).Value + 1
        End If

        rs.Close()
        rs = Nothing

    End Function

#Region "Stats"

    ''' <summary>
    ''' Imports squads team by team from the second feed for the same active competition, using the
    ''' competition's idSeasonElvitra and each team's idEquipoElvitra. STATS_Configuracion must run
    ''' first because the URLs are signed with its key and secret.
    ''' </summary>
    Public Sub StatsBajarPlantillasNBA()
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim idCompe As Integer
        Dim idCompeStats As String
        Dim temporada As Integer
        Dim URLdeDescarga As String
        Dim idSeasonElvitra As Integer
        Dim sFecha As String

        Dim xmlstrFile As String

        Dim fmlogic As String

        STATS_Configuracion()

        sSQL = "SELECT idCompe, idCompeSDAPI, Temporada, idSeasonElvitra  FROM Competiciones WHERE idCompeUnico = 6202 AND idEstado = 0"
        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL)

        If rs.EOF = False Then

            fmlogic = "c:\Drasara\stats"
            idCompe = rs.Fields("idCompe").Value
            idCompeStats = "nba"
            temporada = rs.Fields("Temporada").Value
            idSeasonElvitra = rs.Fields("idSeasonElvitra").Value


            ' Teams come from EquiposTemporadas for this competition, joined to Equipos to obtain
            ' the feed's team id.
            sSQL = "SELECT TEQ.idEquipo, EQU.idEquipoElvitra FROM EquiposTemporadas TEQ, Equipos EQU WHERE idCompe = " & Trim(idCompe)
            sSQL = sSQL & " AND TEQ.idEquipo = EQU.idEquipo"

            rs2 = New ADODB.Recordset
            rs2.Open(sSQL, Globales.bdMySQL)

            Do While rs2.EOF = False

                ' For team 12 and season 5 this asks for the path nba/participants/teams/12 with
                ' the extra parameter season=5.
                URLdeDescarga = StatsCrearURLDescarga("basketball", idCompeStats, "participants/teams/" & Trim(rs2.Fields("idEquipoElvitra").Value), "season=" & Trim(idSeasonElvitra))

                Try

                    ' Builds a YYYYMMDD-HHMMSS local timestamp so each team's saved response gets
                    ' its own file name.
                    sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                    sFecha = sFecha & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                    xmlstrFile = fmlogic & "\file_Equipos_" & sFecha & ".xml"
                    XmlFileEv = New System.Xml.XmlDocument
                    XmlFileEv.Load(URLdeDescarga)
                    XmlFileEv.Save(xmlstrFile)

                    ' Players are matched at any depth; a response with no player elements leaves
                    ' the team's current squad untouched, because the squad is only cleared inside
                    ' StatsCargarJugadoresPlantilla.
                    XmlEvents = XmlFileEv.SelectNodes("//player")
                    If XmlEvents.Count <> 0 Then
                        StatsCargarJugadoresPlantilla(XmlFileEv, idCompe, rs2.Fields("idEquipo").Value, rs2.Fields("idEquipoElvitra").Value)

                    End If
                    XmlFileEv = Nothing


                Catch ex As Exception
                End Try

                rs2.MoveNext()
            Loop
            rs2.Close()
            rs2 = Nothing

        End If

        rs.Close()
        rs = Nothing


    End Sub

    ''' <summary>
    ''' Reads the URL, KEY and SECRET attributes of the first Configuracion/STATS element into
    ''' StatsAccess. A missing file shows a message and leaves StatsAccess unchanged. A missing
    ''' attribute throws inside the second Try, which is silently caught and can leave StatsAccess
    ''' only partly filled.
    ''' </summary>
    Public Sub STATS_Configuracion()
        Dim XmlDoc As System.Xml.XmlDocument
        Dim XmlList As System.Xml.XmlNodeList

        XmlDoc = New XmlDocument
        Try
            XmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        Try
            XmlList = XmlDoc.SelectNodes("Configuracion/STATS")
            If XmlList.Count > 0 Then
                StatsAccess.url = Trim(XmlList.Item(0).SelectSingleNode("@URL").Value)
                StatsAccess.key = Trim(XmlList.Item(0).SelectSingleNode("@KEY").Value)
                StatsAccess.secret = Trim(XmlList.Item(0).SelectSingleNode("@SECRET").Value)
            End If

            XmlList = Nothing
            XmlDoc = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the URL template's DEPORTE, COMPE, STATSKEY and CRIPTOSECRET markers. The signature is
    ''' the SHA-256 of key, secret and current Unix seconds concatenated, so every call produces a
    ''' different URL. With idCompeStats "nba" and idApi "participants/teams/12", COMPE becomes
    ''' "nba/participants/teams/12".
    ''' </summary>
    Public Function StatsCrearURLDescarga(ByVal idDeporte As String, ByVal idCompeStats As String, ByVal idApi As String, ByVal sParam As String) As String
        Dim URL As String
        Dim sCrypto As String
        Dim idComp As String


        sCrypto = GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())

        URL = StatsAccess.url
        URL = Replace(URL, "DEPORTE", idDeporte)
        If idCompeStats <> "" Then
            idComp = idCompeStats & "/" & idApi
        Else
            idComp = idApi
        End If
        URL = Replace(URL, "COMPE", idComp)
        URL = Replace(URL, "STATSKEY", StatsAccess.key)
        URL = Replace(URL, "CRIPTOSECRET", sCrypto)

        ' The extra parameter is joined with "&", so the template must already contain a query
        ' string.
        If sParam <> "" Then
            URL = URL & "&" & sParam
        End If

        ' Any slash directly after the inserted path is dropped, so "nba/participants/teams/12/"
        ' becomes "nba/participants/teams/12".
        URL = Replace(URL, idComp & "/", idComp)

        StatsCrearURLDescarga = URL

    End Function

    ''' <summary>
    ''' Seconds since 1970-01-01 UTC as text; the \ operator first rounds the milliseconds to a
    ''' whole number, so 1500.7 ms gives 1501 \ 1000 = 1.
    ''' </summary>
    Public Function SecondsFrom1970() As String
        Dim UnixEpoch As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)

        SecondsFrom1970 = Trim((DateTime.UtcNow - UnixEpoch).TotalMilliseconds \ 1000)

    End Function

    ''' <summary>
    ''' Replaces a team's squad with the players in a downloaded document, filling StrPlayer from
    ''' each player element before matching or creating the player. Optional fields fall back to
    ''' defaults: height and weight "0", birth date "9999", city "", country "ZZZ" and position "0".
    ''' A missing playerId, firstName, lastName or uniform, or a non-numeric uniform, jumps to the
    ''' outer Catch, which reports the player and moves on to the next.
    ''' </summary>
    Public Sub StatsCargarJugadoresPlantilla(ByVal XmlDoc As System.Xml.XmlDocument, ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal idEquipoElvitra As Integer)
        Dim k As Short
        Dim sParse As Short

        BorrarPlantillaEquipo(idCompe, 0, idEquipo)
        XmlJug = XmlDoc.SelectNodes("//player")

        For k = 0 To XmlJug.Count - 1
            Try
            StrPlayer.idJugadorElvitra = Trim(XmlJug(k).SelectSingleNode("playerId").InnerText)
            StrPlayer.nombre = Trim(XmlJug(k).SelectSingleNode("firstName").InnerText)
            StrPlayer.apellidos = Trim(XmlJug(k).SelectSingleNode("lastName").InnerText)
            StrPlayer.nbJugador = StrPlayer.nombre & " " & StrPlayer.apellidos
            StrPlayer.Dorsal = Trim(XmlJug(k).SelectSingleNode("uniform").InnerText)

            Try
                XmlData = XmlJug(k).SelectNodes("height")
                StrPlayer.Altura = Trim(XmlData(0).SelectSingleNode("centimeters").InnerText)
            Catch ex As Exception
                StrPlayer.Altura = "0"
            End Try

            Try
                XmlData = XmlJug(k).SelectNodes("weight")
                StrPlayer.Peso = Trim(XmlData(0).SelectSingleNode("kilograms").InnerText)
                ' Weight is cut at the decimal point, so "98.4" becomes "98".
                sParse = InStr(StrPlayer.Peso, ".")
                If sParse > 0 Then
                    StrPlayer.Peso = Mid(StrPlayer.Peso, 1, sParse - 1)
                End If
            Catch ex As Exception
                StrPlayer.Peso = "0"
            End Try


            Try
                XmlData = XmlJug(k).SelectNodes("birth/birthDate")
                StrPlayer.fechaNac = Trim(XmlData(0).SelectSingleNode("full").InnerText)
                ' A birth date in YYYY-MM-DD form is stored as YYYYMMDD, the form compared against
                ' Jugadores.FechaNac during name matching.
                StrPlayer.fechaNac = Replace(StrPlayer.fechaNac, "-", "")
            Catch ex As Exception
                StrPlayer.fechaNac = "9999"
            End Try

            Try
                XmlData = XmlJug(k).SelectNodes("birth")
                StrPlayer.localidad = Trim(XmlData(0).SelectSingleNode("city").InnerText)
            Catch ex As Exception
                StrPlayer.localidad = ""
            End Try


            Try
                XmlData = XmlJug(k).SelectNodes("birth/country")
                StrPlayer.Pais = Trim(XmlData(0).SelectSingleNode("abbreviation").InnerText)
            Catch ex As Exception
                StrPlayer.Pais = "ZZZ"
            End Try

            Try
                XmlData = XmlJug(k).SelectNodes("positions/position")
                StrPlayer.demarcacion = Trim(XmlData(0).SelectSingleNode("positionId").InnerText)

                ' Feed position ids map to local codes as 1 to 1, 2 to 3, 5 to 2, 6 to 4 and 9 to
                ' 5; any other id gives 3.
                Select Case StrPlayer.demarcacion
                    Case "1"
                        StrPlayer.demarcacion = "1"
                    Case "2"
                        StrPlayer.demarcacion = "3"
                    Case "5"
                        StrPlayer.demarcacion = "2"
                    Case "6"
                        StrPlayer.demarcacion = "4"
                    Case "9"
                        StrPlayer.demarcacion = "5"
                    Case Else
                        StrPlayer.demarcacion = "3"
                End Select


            Catch ex As Exception
                StrPlayer.demarcacion = "0"
            End Try

            'Datos para crear id de jugador
            StrPlayer.idJugador = Trim(CasarDefinirJugador(idEquipo, StrPlayer.idJugadorElvitra, StrPlayer.nbJugador, StrPlayer.Pais, StrPlayer.demarcacion, CStr(CInt(StrPlayer.Dorsal))))

            ' Only -1 triggers creation; a -3 (ambiguous) result adds no squad row.
            If CDbl(StrPlayer.idJugador) = -1 Then
                ' The new row takes every detail from StrPlayer, and the feed's playerId is stored
                ' as idJugadorWeb so later runs match it directly.
                StrPlayer.idJugador = StatsDefinirJugador(idEquipo, StrPlayer.idJugadorElvitra)
            End If


            If CDbl(StrPlayer.idJugador) <> -3 Then
                ' CInt then CStr normalises the uniform, so "07" is passed on as "7".
                AnadirAPlantillaTemporada(idCompe, idEquipo, StrPlayer.idJugador, CStr(CInt(StrPlayer.Dorsal)))
            End If

            Catch ex As Exception
                MsgBox("StatsCargarJugadoresPlantilla: Error al cargar un jugador del equipo " & Trim(idEquipo) & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            End Try

        Next k

    End Sub

    ''' <summary>
    ''' Creates a sport 3 Jugadores row from the full StrPlayer details when none carries this feed
    ''' id. It returns the id from GetJugadorId, which callers pass on to AnadirAPlantillaTemporada.
    ''' </summary>
    Public Function StatsDefinirJugador(ByVal idEquipo As String, ByVal idJugadorSDAPI As String) As Integer
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim idJugadorInt

        StatsDefinirJugador = -1

        idJugadorInt = GetJugadorId(3)

        sSQL = "SELECT * FROM Jugadores WHERE idDeporte = 3 AND idJugadorWeb = '" & TextoSQL(Trim(idJugadorSDAPI)) & "'"
        rs = New ADODB.Recordset
        rs.Open(sSQL, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        If rs.EOF Then
            rs.AddNew()

            rs.Fields("idDeporte").Value = 3
            rs.Fields("idJugadorWeb").Value = idJugadorSDAPI
            rs.Fields("idJugador").Value = idJugadorInt
            rs.Fields("idEquipo").Value = idEquipo
            rs.Fields("nbJugador").Value = Trim(StrPlayer.nbJugador)
            rs.Fields("ncJugador").Value = Trim(StrPlayer.nbJugador)
            rs.Fields("Nombre").Value = Trim(StrPlayer.nombre)
            rs.Fields("Apellidos").Value = Trim(StrPlayer.apellidos)
            rs.Fields("idEquipoPlantilla").Value = idEquipo
            rs.Fields("idDemarcacion").Value = Trim(StrPlayer.demarcacion)
            rs.Fields("FechaNac").Value = Trim(StrPlayer.fechaNac)
            rs.Fields("PaisNac").Value = Trim(StrPlayer.Pais)
            ' Dorsal is written as the trimmed feed string, while callers pass its CInt form to
            ' AnadirAPlantillaTemporada.
            rs.Fields("Dorsal").Value = Trim(StrPlayer.Dorsal)
            rs.Fields("LocalidadNac").Value = Trim(StrPlayer.localidad)
            rs.Fields("Altura").Value = Trim(StrPlayer.Altura)
            rs.Fields("Peso").Value = Trim(StrPlayer.Peso)

            rs.Fields("usrAlta").Value = "AUTOMATICO DE STATS"

            rs.Update()
        End If

        rs.Close()
        rs = Nothing

        StatsDefinirJugador = CInt(idJugadorInt)


    End Function

#End Region

    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling backslashes and single quotes, so a'b\c
    ''' becomes a''b\\c.
    ''' </summary>
    Private Function TextoSQL(ByVal valor As String) As String

        TextoSQL = Replace(Replace(valor, "\", "\\"), "'", "''")

    End Function

End Module

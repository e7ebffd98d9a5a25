' Downloads a standings feed from the SDAPI server and writes it into the Clasificacion table for
' one competition and round. The NBA path saves a timestamped local copy of the XML and then runs
' four passes in a fixed order. The league pass upserts one row per team, the conference and
' division passes patch ranks into those rows, and a final pass computes games behind per group.
' The module-level node lists and the global strSDAPI and strParSDAPI structures are shared
' scratch state that each pass overwrites as it goes.
Imports System.Xml
Imports ADODB
Imports GarroNia.Mdl_SDAPI


Module Mdl_SDAPI_Clfs
    ''' <summary>
    ''' Holds the downloaded document for one load only. It is cleared after the Try block, whether
    ''' or not the load succeeded.
    ''' </summary>
    Dim XmlFileEv As XmlDocument

    ''' <summary>
    ''' Shared node lists. Each pass reassigns xmlPar and xmlItem, so nothing selected in one pass
    ''' carries over into the next.
    ''' </summary>
    Dim XmlEvents As XmlNodeList = Nothing
    Dim xmlPar As XmlNodeList = Nothing
    Dim xmlItem As XmlNodeList = Nothing

    Dim xmlTeams As XmlNodeList = Nothing
    Dim xmlTeam As XmlNodeList = Nothing


    Public Sub CargarClasificacionSDAPI(sport As String, idCompeSDAPI As String, idCompe As Integer)
        ' Only competition type 4 has a loader. Any other type shows a critical message box and
        ' writes nothing to the database.
        Select Case CShort(GetIdTipoCompe(idCompe))
            Case 4
                CargarClasificacionSDAPI_NBA(sport, idCompeSDAPI, idCompe)

            Case Else
                MsgBox("No esta implementada la carga de la clasificación para esta competición", MsgBoxStyle.Critical, "Atención")
        End Select
    End Sub

    Public Sub CargarClasificacionSDAPI_NBA(sport As String, idCompeSDAPI As String, idCompe As Integer)
        ' Fecha is built from the local clock as a four-digit year followed by a two-digit month
        ' and day. The global FechaHoy keeps that date-only form.
        Const strFecha As String = "{0:0000}"
        Dim fin As Boolean

        Dim Fecha As String
        Dim Jornada As Integer
        Dim dirDestinoGS As String
        Dim FicheroDestinoGS As String
        Dim FicheroOrigenSuperDeporte As String
        Dim ex As Exception

        Fecha = String.Format(strFecha, My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = Fecha
        ' The hour, minute and second are appended after a dash, so each run gets its own
        ' file_clf_ copy. Two runs within the same second would share one file name.
        Fecha = FechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        dirDestinoGS = DiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(dirDestinoGS) Then
            My.Computer.FileSystem.CreateDirectory(dirDestinoGS)
        End If
        ' The round is looked up from the idCompe argument before any download. If no round
        ' qualifies, it is 0 and rows are written under round 0.
        Jornada = AdivinarJoranadaClf(idCompe)

        ' The literal tokens USUARIO, SDAPI_IDCOMPETICION and SPORT in this template are replaced
        ' below. The query string asks the server for XML output.
        FicheroOrigenSuperDeporte = Servidor_SDAPI & "/SPORT/standings/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml"
        FicheroOrigenSuperDeporte = Replace(FicheroOrigenSuperDeporte, "USUARIO", Usuario_SDAPI)
        FicheroOrigenSuperDeporte = Replace(FicheroOrigenSuperDeporte, "SDAPI_IDCOMPETICION", idCompeSDAPI)
        FicheroOrigenSuperDeporte = Replace(FicheroOrigenSuperDeporte, "SPORT", sport)
        Try
            FicheroDestinoGS = dirDestinoGS & "\file_clf_" & Fecha & ".xml"
            XmlFileEv = New XmlDocument
            ' XmlDocument.Load fetches the URL directly. A network or parse failure throws, which
            ' skips the save, all the passes and the file move.
            XmlFileEv.Load(FicheroOrigenSuperDeporte)
            ' The raw feed is saved before parsing, and this saved file is the one handed to
            ' MoverArchivoDirectorioProcesadosPerform afterwards.
            XmlFileEv.Save(FicheroDestinoGS)

            ' This only checks that a league node exists. Each pass then selects its own path
            ' within the document.
            XmlEvents = XmlFileEv.SelectNodes("teamStandings/stages/stage/league")
            If XmlEvents.Count <> 0 Then
                ' The order matters. CargarNodoLiga creates the rows, and the conference and
                ' division steps only update rows that already exist. The division step then
                ' overwrites Puesto with the division rank, and CalculoGB must run last because it
                ' reads the won and lost counts written by the steps above.
                CargarNodoLiga(Mdl_Globales.strSDAPI.idCompe, Jornada, XmlFileEv)
                ' Every pass receives the competition id from the global strSDAPI rather than from
                ' the idCompe argument, whereas Jornada was derived from the argument.
                CargarNodoConferencia(Mdl_Globales.strSDAPI.idCompe, Jornada, XmlFileEv)
                CargarNodoDivision(Mdl_Globales.strSDAPI.idCompe, Jornada, XmlFileEv)
                ' CalculoGB declares Jornada as Short, so the Integer round number is narrowed
                ' implicitly here.
                CalculoGB(Mdl_Globales.strSDAPI.idCompe, Jornada)
            End If
            XmlEvents = Nothing

            ' The saved copy is moved even when no league node was found, because the move sits
            ' outside the Count check.
            MoverArchivoDirectorioProcesadosPerform(sport, Trim(Mdl_Globales.strSDAPI.compeSDAPI), "Clasificacion", FicheroDestinoGS)
        Catch ex
            fin = True
            ' Failures are not rethrown to the caller. The log line is the only trace of them.
            WriteLogFutbol("Error, CargarCLasificacionDAPI, Err: " & ex.ToString)
        End Try


        XmlFileEv = Nothing
    End Sub

    Public Function AdivinarJoranadaClf(idCompe As Integer) As Integer
        Dim Jornada As Integer = 0

        Dim RsAux As Recordset
        Dim StrSql As String

        ' MAX returns a single row holding NULL when no Calendario row matches. The IsDBNull check
        ' then leaves Jornada at 0.
        StrSql = "SELECT MAX(Jornada) FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND idEstado = 7"
        RsAux = New Recordset
        RsAux.Open(StrSql, bdMySqlM)
        If Not RsAux.EOF AndAlso Not IsDBNull(RsAux.Fields(0).Value) Then
            Jornada = RsAux.Fields(0).Value
        End If
        RsAux.Close()
        RsAux = Nothing

        Return Jornada
    End Function
    ''' <summary>
    ''' Maps each league ranking node's contestantId to a local team id. It then inserts or updates
    ''' that team's Clasificacion row for the round with overall, home, away and conference records,
    ''' and resets the columns that later passes fill.
    ''' </summary>
    Public Sub CargarNodoLiga(idCompe As Integer, Jornada As Integer, XmlNd As XmlDocument)
        Dim i As Short
        Dim NumPar As Integer

        Dim RsAux As Recordset
        Dim sql As String
        Dim PuntuacionGeneral As Integer

        Dim _padre As String
        Dim _grupo As String
        Dim _conferencia As String
        Dim Temporada As Integer

        ' These globals are set so that helpers reading strSDAPI see this competition. CodFase 0
        ' is what new rows receive.
        strSDAPI.idCompe = idCompe
        strSDAPI.CodFase = 0

        Temporada = GetTemporadaCompe(idCompe)

        xmlPar = XmlNd.SelectNodes("teamStandings/stages/stage/league/ranking")

        NumPar = xmlPar.Count
        szMensaje = ""
        If NumPar <> 0 Then
            For i = 0 To xmlPar.Count - 1
                _padre = ""
                _grupo = ""
                _conferencia = "0"

                ' The per-team structure is cleared first so that values from the previous ranking
                ' node are not carried into this team.
                ResetStrParSDAPI()

                strParSDAPI.home_team_id = xmlPar.Item(i).SelectSingleNode("@contestantId").Value

                ' _conferencia starts as "0" before the lookup, and its value after the call is
                ' what goes into Grupo for a newly created row.
                strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, _padre, _grupo, _conferencia)

                sql = "SELECT * FROM Clasificacion WHERE idDeporte = " & Trim(strSDAPI.idDeporte)
                sql = sql & " AND idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
                sql = sql & " AND idEquipo = " & Trim(strParSDAPI.idLoc)
                RsAux = New Recordset
                ' Cursor type 2 and lock type 3 are the ADO dynamic cursor and optimistic locking,
                ' which make the recordset writable for AddNew and Update.
                RsAux.Open(sql, bdMySqlM, 2, 3)
                ' Key columns and Grupo are set only when the row is created. An existing row
                ' keeps its original group across reloads.
                If RsAux.EOF Then
                    RsAux.AddNew()

                    RsAux.Fields("idDeporte").Value = strSDAPI.idDeporte
                    RsAux.Fields("Temporada").Value = Temporada
                    RsAux.Fields("idCompe").Value = idCompe
                    RsAux.Fields("CodFase").Value = strSDAPI.CodFase
                    RsAux.Fields("Jornada").Value = Jornada

                    RsAux.Fields("idEquipo").Value = strParSDAPI.idLoc
                    RsAux.Fields("Grupo").Value = _conferencia
                End If
                ' Puesto starts out as the league-wide rank. It is later replaced by the division
                ' rank when CargarNodoDivision finds the team.
                RsAux.Fields("Puesto").Value = CInt(xmlPar.Item(i).SelectSingleNode("@rank").Value)

                RsAux.Fields("NPartidosJugados").Value = CInt(xmlPar.Item(i).SelectSingleNode("@matchesPlayed").Value)
                RsAux.Fields("NPartidosGanados").Value = CInt(xmlPar.Item(i).SelectSingleNode("@matchesWon").Value)
                RsAux.Fields("NPartidosEmpatados").Value = 0
                RsAux.Fields("NPartidosPerdidos").Value = CInt(xmlPar.Item(i).SelectSingleNode("@matchesLost").Value)
                ' NPuntos stores the win ratio scaled by 1000 with integer division. For example,
                ' 30 won of 45 played gives 30000 \ 45 = 666. Zero games played stores 0 instead
                ' of dividing.
                If RsAux.Fields("NPartidosJugados").Value > 0 Then
                    PuntuacionGeneral = (RsAux.Fields("NPartidosGanados").Value * 1000) \ (RsAux.Fields("NPartidosJugados").Value)
                    RsAux.Fields("NPuntos").Value = PuntuacionGeneral
                Else
                    RsAux.Fields("NPuntos").Value = 0
                End If

                ' Points scored and conceded go into the goal columns. Draws are always written as
                ' 0 in this loader.
                RsAux.Fields("NGolesAFavor").Value = CInt(xmlPar.Item(i).SelectSingleNode("@pointsScored").Value)
                RsAux.Fields("NGolesEnContra").Value = CInt(xmlPar.Item(i).SelectSingleNode("@pointsConceded").Value)

                RsAux.Fields("NPartidosGanadosCasa").Value = CInt(xmlPar.Item(i).SelectSingleNode("@homeWon").Value)
                RsAux.Fields("NPartidosEmpatadosCasa").Value = 0
                RsAux.Fields("NPartidosPerdidosCasa").Value = CInt(xmlPar.Item(i).SelectSingleNode("@homeLost").Value)
                ' Home games played is derived as won plus lost, which relies on home draws being
                ' 0.
                RsAux.Fields("NPartidosJugadosCasa").Value = RsAux.Fields("NPartidosGanadosCasa").Value + RsAux.Fields("NPartidosPerdidosCasa").Value
                RsAux.Fields("NGolesAFavorCasa").Value = CInt(xmlPar.Item(i).SelectSingleNode("@homePointsScored").Value)
                RsAux.Fields("NGolesEnContraCasa").Value = CInt(xmlPar.Item(i).SelectSingleNode("@homePointsConceded").Value)

                ' The guard tests home wins rather than games played. Any positive win count
                ' implies a nonzero divisor, and zero wins would yield 0 anyway.
                If RsAux.Fields("NPartidosGanadosCasa").Value > 0 Then
                    PuntuacionGeneral = (RsAux.Fields("NPartidosGanadosCasa").Value * 1000) \ (RsAux.Fields("NPartidosJugadosCasa").Value)
                    RsAux.Fields("NPuntosCasa").Value = PuntuacionGeneral
                Else
                    RsAux.Fields("NPuntosCasa").Value = 0
                End If


                RsAux.Fields("NPartidosGanadosFuera").Value = CInt(xmlPar.Item(i).SelectSingleNode("@awayWon").Value)
                RsAux.Fields("NPartidosEmpatadosFuera").Value = 0
                RsAux.Fields("NPartidosPerdidosFuera").Value = CInt(xmlPar.Item(i).SelectSingleNode("@awayLost").Value)
                RsAux.Fields("NPartidosJugadosFuera").Value = RsAux.Fields("NPartidosGanadosFuera").Value + RsAux.Fields("NPartidosPerdidosFuera").Value
                ' The away guard tests games played, so a team with no away games gets 0 rather
                ' than a division by zero.
                If RsAux.Fields("NPartidosJugadosFuera").Value <> 0 Then
                    PuntuacionGeneral = (RsAux.Fields("NPartidosGanadosFuera").Value * 1000) \ (RsAux.Fields("NPartidosJugadosFuera").Value)
                    RsAux.Fields("NPuntosFuera").Value = PuntuacionGeneral
                Else
                    RsAux.Fields("NPuntosFuera").Value = 0
                End If

                RsAux.Fields("NGolesAFavorFuera").Value = CInt(xmlPar.Item(i).SelectSingleNode("@awayPointsScored").Value)
                RsAux.Fields("NGolesEnContraFuera").Value = CInt(xmlPar.Item(i).SelectSingleNode("@awayPointsConceded").Value)

                ' PuestoC and GB are zeroed here and filled by the conference pass and CalculoGB.
                ' The status and qualification flags are reset to 0 on every load.
                RsAux.Fields("PuestoC").Value = 0

                RsAux.Fields("idEstado").Value = 0
                RsAux.Fields("DifPuestos").Value = 0
                RsAux.Fields("GB").Value = 0
                RsAux.Fields("Clasificado").Value = 0
                RsAux.Fields("YaClasificado").Value = 0

                ' Conference games played is derived as won plus lost, in the same way as the home
                ' and away totals.
                RsAux.Fields("ConG").Value = CInt(xmlPar.Item(i).SelectSingleNode("@conferenceWon").Value)
                RsAux.Fields("ConP").Value = CInt(xmlPar.Item(i).SelectSingleNode("@conferenceLost").Value)
                RsAux.Fields("ConJ").Value = RsAux.Fields("ConG").Value + RsAux.Fields("ConP").Value

                ' A single Update call writes either the newly added row or the edited existing
                ' one.
                RsAux.Update()
                RsAux.Close()
                RsAux = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs CalculoGBGrupo once for every distinct Grupo value found among this competition's rows
    ''' for the round.
    ''' </summary>
    Public Sub CalculoGB(idCompe As Integer, Jornada As Short)
        Dim RsAux As Recordset
        Dim sql As String

        sql = "SELECT DISTINCT(Grupo) FROM Clasificacion WHERE idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
        RsAux = New Recordset
        RsAux.Open(sql, bdMySqlM)

        Do While Not RsAux.EOF
            CalculoGBGrupo(idCompe, RsAux.Fields("Grupo").Value, Jornada)
            RsAux.MoveNext()
        Loop

        RsAux.Close()
        RsAux = Nothing
    End Sub
    ''' <summary>
    ''' Writes GB for each row of one group, measured against the first row returned by the query.
    ''' </summary>
    Public Sub CalculoGBGrupo(idCompe As Integer, iGrupo As Integer, Jornada As Short)
        Dim GB As Integer
        Dim GanadosPrimero As Integer = 0
        Dim PerdidosPrimero As Integer = 0
        Dim EsPrimero As Boolean = True

        Dim rsAux As Recordset
        Dim sql As String

        ' Ties in wins minus losses are broken by Puesto. After the division pass, that column
        ' holds the division rank rather than the league rank.
        sql = "SELECT * FROM Clasificacion WHERE idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada) & " AND Grupo = " & Trim(iGrupo) & " ORDER BY (NPartidosGanados - NPartidosPerdidos) DESC, Puesto"
        rsAux = New Recordset
        rsAux.Open(sql, bdMySqlM, 2, 3)
        Do While Not rsAux.EOF
            ' Rows come ordered by wins minus losses, so the group's leader is read first and
            ' every other team is measured against it. A team tied with the leader gets GB 0.
            If EsPrimero Then        ' Primer clasificado
                EsPrimero = False
                GanadosPrimero = rsAux.Fields("NPartidosGanados").Value
                PerdidosPrimero = rsAux.Fields("NPartidosPerdidos").Value
                rsAux.Fields("GB").Value = 0
            Else
                ' GB counts half-games in hundredths. For a leader at 40-10 and a team at 35-14,
                ' (40-35)+(14-10) = 9, and 9*100/2 = 450, meaning 4.5 games. Multiplying by 100
                ' first makes the dividend even, so the halving is always exact.
                GB = (GanadosPrimero - rsAux.Fields("NPartidosGanados").Value) + (rsAux.Fields("NPartidosPerdidos").Value - PerdidosPrimero)
                GB = GB * 100 / 2
                'nou @ 22-01-2016: No grabarem decimals
                rsAux.Fields("GB").Value = GB
            End If

            ' Every row, including the leader's, is written back, so GB values left over from
            ' earlier loads are replaced.
            rsAux.Update()
            rsAux.MoveNext()
        Loop

        rsAux.Close()
        rsAux = Nothing
    End Sub

    ''' <summary>
    ''' Writes each team's conference rank into PuestoC. It only updates rows the league pass
    ''' already created; a team missing from the table is skipped without notice.
    ''' </summary>
    Public Sub CargarNodoConferencia(idCompe As Integer, Jornada As Integer, XmlNd As XmlDocument)
        Dim i As Short
        Dim j As Short
        Dim NumPar As Integer

        Dim RsAux As Recordset
        Dim sql As String

        Dim _padre As String
        Dim _grupo As String
        Dim _conferencia As String

        strSDAPI.idCompe = idCompe
        strSDAPI.CodFase = 0

        xmlPar = XmlNd.SelectNodes("teamStandings/stages/stage/conferences")

        NumPar = xmlPar.Count
        szMensaje = ""
        If NumPar <> 0 Then
            For i = 0 To NumPar - 1
                ' Every conference element under each conferences node is visited, with all of its
                ' ranking children.
                xmlItem = xmlPar.Item(i).SelectNodes("conference/ranking")
                For j = 0 To xmlItem.Count - 1
                    _padre = ""
                    _grupo = ""
                    _conferencia = "0"

                    ResetStrParSDAPI()

                    strParSDAPI.home_team_id = xmlItem.Item(j).SelectSingleNode("@contestantId").Value

                    strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, _padre, _grupo, _conferencia)

                    sql = "SELECT * FROM Clasificacion WHERE idDeporte = " & Trim(strSDAPI.idDeporte)
                    sql = sql & " AND idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
                    sql = sql & " AND idEquipo = " & Trim(strParSDAPI.idLoc)
                    RsAux = New Recordset
                    RsAux.Open(sql, bdMySqlM, 2, 3)
                    ' This pass never inserts. It only updates a row when the lookup finds one.
                    If Not RsAux.EOF Then
                        RsAux.Fields("PuestoC").Value = CInt(xmlItem.Item(j).SelectSingleNode("@rank").Value)
                        RsAux.Update()
                    End If
                    RsAux.Close()
                    RsAux = Nothing
                Next

                xmlItem = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes each team's division rank into Puesto, replacing the league rank set earlier. Teams
    ''' without an existing row are skipped.
    ''' </summary>
    Public Sub CargarNodoDivision(idCompe As Integer, Jornada As Integer, XmlNd As XmlDocument)
        Dim i As Short
        Dim j As Short
        Dim NumPar As Integer

        Dim RsAux As Recordset
        Dim sql As String

        Dim _padre As String
        Dim _grupo As String
        Dim _conferencia As String

        strSDAPI.idCompe = idCompe
        strSDAPI.CodFase = 0

        xmlPar = XmlNd.SelectNodes("teamStandings/stages/stage/divisions")

        NumPar = xmlPar.Count
        szMensaje = ""
        If NumPar <> 0 Then
            For i = 0 To NumPar - 1
                ' Every division element under each divisions node is walked in turn, in the same
                ' way as the conference pass.
                xmlItem = xmlPar.Item(i).SelectNodes("division/ranking")
                For j = 0 To xmlItem.Count - 1
                    _padre = ""
                    _grupo = ""
                    _conferencia = "0"

                    ResetStrParSDAPI()

                    strParSDAPI.home_team_id = xmlItem.Item(j).SelectSingleNode("@contestantId").Value

                    strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, _padre, _grupo, _conferencia)

                    sql = "SELECT * FROM Clasificacion WHERE idDeporte = " & Trim(strSDAPI.idDeporte)
                    sql = sql & " AND idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
                    sql = sql & " AND idEquipo = " & Trim(strParSDAPI.idLoc)
                    RsAux = New Recordset
                    RsAux.Open(sql, bdMySqlM, 2, 3)
                    If Not RsAux.EOF Then
                        RsAux.Fields("Puesto").Value = CInt(xmlItem.Item(j).SelectSingleNode("@rank").Value)
                        RsAux.Update()
                    End If
                    RsAux.Close()
                    RsAux = Nothing
                Next

                xmlItem = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the competition's idTipoClasificacion is 10000 or more. A missing
    ''' competition, or any exception, which is swallowed, yields False.
    ''' </summary>
    Public Function CheckIdHayQueCargarClf(idCompe As Integer) As Boolean
        Dim bRes As Boolean = False
        Try
            Dim rsAux As Recordset
            Dim sql As String

            sql = " SELECT idTipoClasificacion FROM Competiciones WHERE"
            sql = sql & " idCompe = " & Trim(idCompe)
            rsAux = New Recordset
            rsAux.Open(sql, bdMySqlM)
            If Not rsAux.EOF Then
                If rsAux.Fields("idTipoClasificacion").Value >= 10000 Then
                    bRes = True
                End If
            End If
            rsAux.Close()
            rsAux = Nothing
        Catch ex As Exception
        End Try

        Return bRes
    End Function

End Module

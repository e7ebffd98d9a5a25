' Loads NBA standings from the STATS feed into the Clasificacion table and computes games-behind
' values there. CargarClasificacionStats_NBA gets a signed URL from StatsCrearURLDescarga, which
' reads STATS_Configuracion and SecondsFrom1970. It then downloads the XML, keeps a timestamped
' copy, and for each team calls ActualizaPuestClf, which maps the feed id with GetCodEqGs_STATS
' and writes a rank for the round chosen by AdivinarJoranadaClf. CalculoGB walks the groups of a
' round and hands each one to CalculoGBGrupo. All queries use the shared ODBC connection in
' DatosGenerales, and most errors go to WriteLog instead of being raised.
Imports System.Data.Odbc
Imports OE_DLL_XML_MYSQL_64.FuncionesComunesFutbol

Module Mdl_Stats_NBA

    ''' <summary>
    ''' These XML objects are module-level, so every call shares them and each load reassigns them;
    ''' they are not passed between methods.
    ''' </summary>
    Dim XmlFileEv As Xml.XmlDocument
    Dim XmlEvents As Xml.XmlNodeList
    Dim xmlPar As Xml.XmlNodeList
    Dim xmlItem As Xml.XmlNodeList
    Dim xmlTeams As Xml.XmlNodeList
    Dim xmlTeam As Xml.XmlNodeList
    ''' <summary>
    ''' Set to the current local date as yyyyMMdd at the start of every standings load.
    ''' </summary>
    Dim FechaHoy As String


    ''' <summary>
    ''' sport fills the DEPORTE slot of the URL and idCompeStats names the feed competition. idCompe
    ''' selects which local Clasificacion rows are updated.
    ''' </summary>
    Public Sub CargarClasificacionStats_NBA(ByVal sport As String, ByVal idCompeStats As String, ByVal idCompe As Integer)
        Dim sSql As String
        Dim bOk As Boolean
        Dim sFecha As String
        Dim sDirLocal As String
        Dim iJornada As Integer
        Dim suRLD As String
        Dim sFileGs As String

        ' Zero-padded local date as yyyyMMdd. On the next line "-HHmmss" is appended, so the saved
        ' file name is unique to the second and each run writes a new file.
        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = sFecha
        sFecha = sFecha & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        sDirLocal = DatosGenerales.DiscoLocal & "\Drasara\stats\Clasificaciones\nba"

        CrearDirectoriosNecesarios(sDirLocal)
        ' Rank updates go to the highest finished round of the competition. This is 0 when no
        ' round qualifies or the lookup fails.
        iJornada = AdivinarJoranadaClf(idCompe)

        suRLD = StatsCrearURLDescarga(sport, idCompeStats, "standings", "")


        Try
            sFileGs = sDirLocal & "\file_Compes_" & Trim(sport) & "_nba_" & sFecha & ".xml"
            Dim iEvent As Short
            Dim iPar As Short


            Dim sidEqStats As String
            Dim sPuestoC As String
            Dim sPuestoD As String

            XmlFileEv = New Xml.XmlDocument

            ' Load fetches the document straight from the URL. A download or parse failure jumps
            ' to the Catch and is logged, and no team is updated.
            XmlFileEv.Load(suRLD)
            XmlFileEv.Save(sFileGs)


            ' The standings are grouped by division, and each division lists its teams.
            XmlEvents = XmlFileEv.SelectNodes("//divisions/division")

            For iEvent = 0 To XmlEvents.Count - 1
                Dim sDivision = Trim(XmlEvents(iEvent).SelectSingleNode("divisionId").InnerText)

                xmlItem = XmlEvents(iEvent).SelectNodes("teams/team")

                For iPar = 0 To xmlItem.Count - 1
                    ' If a child node is missing, SelectSingleNode returns Nothing and reading
                    ' InnerText throws. That ends the whole load in the Catch, and teams already
                    ' processed keep their updates.
                    sidEqStats = Trim(xmlItem(iPar).SelectSingleNode("teamId").InnerText)
                    '/standings/divisions/division[1]/teams/team[1]/teamId
                    xmlPar = xmlItem(iPar).SelectNodes("conference")
                    ' Only the first conference node and the first division node of each team are
                    ' read.
                    sPuestoD = Trim(xmlPar(0).SelectSingleNode("rank").InnerText)

                    xmlPar = xmlItem(iPar).SelectNodes("division")
                    sPuestoC = Trim(xmlPar(0).SelectSingleNode("rank").InnerText)

                    ' 3 is the sport id used when mapping the team. The fifth argument, here the
                    ' conference rank, is the value ActualizaPuestClf stores in PuestoC.
                    ActualizaPuestClf(3, idCompe, iJornada, sidEqStats, sPuestoD, sPuestoC)
                Next
            Next
            XmlEvents = Nothing

        Catch ex As Exception
            WriteLog("Error, CargarClasificacionStats_NBA, Err: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the highest Jornada of the competition's Calendario rows whose idEstado is 7. It
    ''' returns 0 when there is no such row, the value is NULL, or the query fails.
    ''' </summary>
    Public Function AdivinarJoranadaClf(ByVal idCompe As Integer) As Integer
        Dim iJornada As Integer
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim sSql As String
        Dim i As Integer

        iJornada = 0
        Try
            sSql = "SELECT MAX(Jornada) FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND idEstado = 7"
            da = New OdbcDataAdapter(sSql, DatosGenerales.odbcMySQL)
            dt = New DataTable

            Try
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                ' Exit Function here returns the default 0, because the return value was never
                ' assigned.
                Exit Function
            End Try
            da = Nothing

            For i = 0 To dt.Rows.Count - 1
                ' MAX always returns exactly one row, so the loop runs once and reads row 0.
                If IsDBNull(dt.Rows(0).Item(0)) = False Then
                    iJornada = dt.Rows(0).Item(0)
                Else
                    iJornada = 0
                End If
            Next
            dt = Nothing

        Catch ex As Exception
            iJornada = 0
        End Try
        Return iJornada
    End Function
    ''' <summary>
    ''' Recomputes GB for every group in the given round by listing the distinct Grupo values and
    ''' calling CalculoGBGrupo once per group.
    ''' </summary>
    Public Sub CalculoGB(ByVal idCompe As Integer, ByVal Jornada As Short)
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim sSql As String
        Dim i As Integer
        Dim iNewGrupo As Integer

        sSql = "SELECT DISTINCT(Grupo) FROM Clasificacion"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = " & Trim(Jornada)

        da = New OdbcDataAdapter(sSql, DatosGenerales.odbcMySQL)
        dt = New DataTable

        Try
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            Exit Sub
        End Try
        da = Nothing

        For i = 0 To dt.Rows.Count - 1
            iNewGrupo = dt.Rows(i)("Grupo")
            CalculoGBGrupo(idCompe, iNewGrupo, Jornada)
        Next
        dt = Nothing
    End Sub
    ''' <summary>
    ''' Games behind the group leader. Rows are read ordered by Puesto, so the Puesto 1 row is met
    ''' first and sets the reference wins and losses that the later rows are compared against.
    ''' </summary>
    Public Sub CalculoGBGrupo(ByVal idCompe As Integer, ByVal iGrupo As Integer, ByVal Jornada As Short)
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim sSql As String
        Dim i As Integer
        Dim Gan As Integer
        Dim Per As Integer
        Dim gameB As Integer
        Dim cmd As OdbcCommand


        ' If the group has no Puesto 1 row, these stay 0 and every team is measured against a 0-0
        ' record.
        Gan = 0
        Per = 0

        sSql = "SELECT idEquipo, NPartidosGanados, NPartidosPerdidos, Puesto FROM Clasificacion WHERE idCompe = " & Trim(idCompe) & _
                                          " AND Jornada = " & Trim(Jornada) & _
                                          " AND Grupo = " & Trim(iGrupo) & _
                                          " ORDER BY Puesto"

        da = New OdbcDataAdapter(sSql, DatosGenerales.odbcMySQL)
        dt = New DataTable

        Try
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            Exit Sub
        End Try
        da = Nothing

        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i)("Puesto") = 1 Then
                Gan = dt.Rows(i)("NPartidosGanados")
                Per = dt.Rows(i)("NPartidosPerdidos")
                gameB = 0
                sSql = "UPDATE Clasificacion " & _
                                         " SET GB="
                sSql = sSql & " WHERE idCompe = " & Trim(idCompe) & _
                                              " AND Jornada = " & Trim(Jornada) & _
                                              " AND idEquipo= " & Trim(dt.Rows(i)("idEquipo"))
            Else
                ' GB = (leader wins − team wins) + (team losses − leader losses), times 100, over
                ' 2, so it is stored scaled by 100. For a 50-20 leader and a 45-25 team: 5 + 5 =
                ' 10, 10 × 100 / 2 = 500, which means 5.0 games.
                gameB = ((Gan - dt.Rows(i)("NPartidosGanados")) + (dt.Rows(i)("NPartidosPerdidos") - Per))
                gameB = (gameB * 100) / 2
            End If
            sSql = "UPDATE Clasificacion " & _
                                     " SET GB=" & Trim(gameB)
            sSql = sSql & " WHERE idCompe = " & Trim(idCompe) & _
                                          " AND Jornada = " & Trim(Jornada) & _
                                          " AND idEquipo= " & Trim(dt.Rows(i)("idEquipo"))


            ' Each team gets its own UPDATE. ExecuteNonQuery needs the shared connection open. A
            ' failure is logged and the loop moves on to the next team.
            cmd = New OdbcCommand(sSql, DatosGenerales.odbcMySQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(ex.ToString)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' True when the competition's idTipoClasificacion is 10000 or more.
    ''' </summary>
    Public Function CheckIdHayQueCargarClf(ByVal idCompe As Integer) As Boolean
        Dim bOk As Boolean
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim sSql As String

        bOk = False

        Try
            sSql = " SELECT idTipoClasificacion FROM Competiciones WHERE"
            sSql = sSql & " idCompe = " & Trim(idCompe)

            da = New OdbcDataAdapter(sSql, DatosGenerales.odbcMySQL)
            dt = New DataTable

            Try
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Function
            End Try
            da = Nothing

            ' The result stays False when there is no matching competition row, when Fill fails
            ' (Exit Function returns the default False), or on any other error.
            If dt.Rows.Count > 0 Then
                'Comprobamos la clasificación
                If dt.Rows(0).Item("idTipoClasificacion") >= 10000 Then
                    bOk = True
                End If
            End If
            dt = Nothing
        Catch ex As Exception

        End Try
        Return bOk
    End Function
    ''' <summary>
    ''' Writes one rank into PuestoC for the local team that matches the feed team id, in the given
    ''' competition and round.
    ''' </summary>
    Public Sub ActualizaPuestClf(ByVal idDeporte As Integer, _
                                 ByVal idCompe As Integer, _
                                 ByVal Jornada As Integer, _
                                 ByVal sidEqStats As String, _
                                 ByVal sPuestoC As String, _
                                 ByVal sPuestoD As String)

        Dim sSql As String
        Dim NewidEq As Integer
        Dim sNbEq As String
        Dim sPais As String
        Dim sGrupo As String

        sNbEq = ""
        sPais = ""
        sGrupo = ""
        ' Returns -1 when the feed id is empty or unknown. The UPDATE then targets idEquipo = -1.
        NewidEq = GetCodEqGs_STATS(idDeporte, sidEqStats, sNbEq, sPais, sGrupo)

        Try
            ' The "?" is an ODBC positional placeholder. Its value comes from the parameter added
            ' below, and the parameter's name is ignored by position-based binding.
            sSql = "UPDATE Clasificacion SET PuestoC = ? WHERE idCompe = " & Trim(idCompe)
            sSql = sSql & " AND Jornada =" & Trim(Jornada)
            sSql = sSql & " AND idEquipo =" & Trim(NewidEq)

            Dim cmd As OdbcCommand
            cmd = New OdbcCommand(sSql, DatosGenerales.odbcMySQL)
            cmd.Parameters.AddWithValue("PuestoC", Trim(sPuestoC))

            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(ex.ToString)
            End Try
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub
    Public Function StatsCrearURLDescarga(ByVal idDeporte As String, _
                                          ByVal idCompeStats As String, _
                                          ByVal idApi As String, _
                                          ByVal sParam As String) As String
        Dim sUrl As String
        Dim sCripto As String
        Dim CompeApi As String


        ' A URL template whose tokens DEPORTE, COMPE, STATSKEY and CRIPTOSECRET are replaced
        ' below. The default url, key and secret are set first, so they apply whenever the
        ' configuration file does not replace them.
        DatosGenerales.StatsAccess.url = "http://api.stats.com/v1/stats/DEPORTE/COMPE/?accept=xml&api_key=STATSKEY&sig=CRIPTOSECRET"

        DatosGenerales.StatsAccess.key = "YOUR_STATS_API_KEY"
        DatosGenerales.StatsAccess.secret = "YOUR_STATS_API_SECRET"
        ' El nodo Configuracion/STATS del fichero de configuración (URL, KEY, SECRET), si está, manda.
        STATS_Configuracion()

        ' The signature is the SHA-256 of key, secret and the current Unix seconds joined as text.
        ' It changes every second, so a URL is built fresh on every call.
        sCripto = SHA.GenerateSHA256String(DatosGenerales.StatsAccess.key & DatosGenerales.StatsAccess.secret & SecondsFrom1970())

        sUrl = Replace(DatosGenerales.StatsAccess.url, "DEPORTE", idDeporte)
        CompeApi = idCompeStats & "/" & idApi
        ' COMPE becomes "idCompeStats/idApi", for example the competition id followed by
        ' "/standings". STATSKEY gets the key and CRIPTOSECRET gets the signature.
        StatsCrearURLDescarga = (Replace(Replace(Replace(sUrl, "COMPE", CompeApi), "STATSKEY", DatosGenerales.StatsAccess.key), "CRIPTOSECRET", sCripto))
    End Function

    ''' <summary>
    ''' Overrides url, key and secret from the STATS node of the local configuration file. A missing
    ''' node leaves the current values in place. The attributes are read in order, so a missing one
    ''' throws, stops the rest, and keeps whatever was already assigned; the error is logged.
    ''' </summary>
    Public Sub STATS_Configuracion()
        Try
            Dim XmlDoc As New Xml.XmlDocument
            XmlDoc.Load(DatosGenerales.DiscoLocal & DIR_CONFIG & FICHERO_CONFIG)
            Dim xmlNodo As Xml.XmlNode = XmlDoc.SelectSingleNode("Configuracion/STATS")
            If xmlNodo IsNot Nothing Then
                DatosGenerales.StatsAccess.url = Trim(xmlNodo.Attributes("URL").Value)
                DatosGenerales.StatsAccess.key = Trim(xmlNodo.Attributes("KEY").Value)
                DatosGenerales.StatsAccess.secret = Trim(xmlNodo.Attributes("SECRET").Value)
            End If
        Catch ex As Exception
            WriteLog("Error, STATS_Configuracion, Err: " & ex.Message)
        End Try
    End Sub

    Public Function SecondsFrom1970() As String
        'Contamos los segunso que han pasado desde el 1-1-1970
        Dim dte As New DateTime(1970, 1, 1, 0, 0, 0)
        Dim span = DateTime.UtcNow - dte
        ' The milliseconds are converted to a whole number and then integer-divided by 1000, which
        ' drops the remainder. For example, 12345.6 ms becomes 12346 and then 12 seconds.
        SecondsFrom1970 = Trim(span.TotalMilliseconds \ 1000)
    End Function
    ''' <summary>
    ''' Looks up Equipos by the feed id in idEquipoElvitra, limited to the given sport. It fills the
    ''' name, country and group through ByRef arguments.
    ''' </summary>
    Public Function GetCodEqGs_STATS(ByVal idDeporte As Integer, _
                                     ByVal idEqStats As String, _
                                     ByRef nbEqGs As String, _
                                     ByRef sPais As String, _
                                     ByRef sGrupo As String) As Integer
        '----------------------------------------------------------------------------------------
        'Dado un código de equipo de STATS lo pasa a nuestro código de equipo
        '----------------------------------------------------------------------------------------
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim sSql As String

        ' -1 means no team was resolved. It stays -1 if Fill fails, and in that case the ByRef
        ' values are left as passed in.
        GetCodEqGs_STATS = -1

        If Trim(idEqStats) = "" Then
            'No me ha pasado código de equipo
            GetCodEqGs_STATS = -1
            Exit Function
        End If

        Try
            ' The feed's team id is matched against idEquipoElvitra within the given sport. If more
            ' than one row matches, the first is used.
            sSql = "SELECT idEquipo, nbEquipo, Pais, Grupo FROM Equipos WHERE idEquipoElvitra = ?"
            sSql = sSql & " AND idDeporte = " & Trim(idDeporte)

            da = New OdbcDataAdapter(sSql, DatosGenerales.odbcMySQL)
            da.SelectCommand.Parameters.AddWithValue("idEquipoElvitra", Trim(idEqStats))
            dt = New DataTable

            Try
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Function
            End Try

            da = Nothing

            If dt.Rows.Count > 0 Then
                'Hemos encontrado el equipo
                GetCodEqGs_STATS = dt.Rows(0)("idEquipo")
                nbEqGs = Trim(dt.Rows(0)("nbEquipo"))
                sPais = Trim(dt.Rows(0)("Pais"))
                sGrupo = Trim(dt.Rows(0)("Grupo"))
            Else
                ' When no team is found, sGrupo is set to "0". The exception path below leaves
                ' sGrupo unchanged.
                GetCodEqGs_STATS = -1
                nbEqGs = ""
                sPais = ""
                sGrupo = "0"
            End If
            dt = Nothing
        Catch ex As Exception
            GetCodEqGs_STATS = -1
            nbEqGs = ""
            sPais = ""
        End Try
    End Function

    ''' <summary>
    ''' Loads the round-2 Clasificacion rows of the competition, edits the first one, appends a new
    ''' row, and writes both changes back through the adapter.
    ''' </summary>
    Public Sub pruebaDeactualizacion(ByVal idCompe As Integer)
        Dim i As Integer
        Dim da As OdbcDataAdapter
        Dim dt As DataTable
        Dim sSql As String

        ' 1. Define the SQL select, connection, and data adapter.
        sSql = "SELECT * " & _
               "FROM Clasificacion " & _
               "WHERE idCompe = " & Trim(idCompe) & " AND Jornada = 2 ORDER BY Puesto"

        da = New OdbcDataAdapter(sSql, DatosGenerales.odbcMySQL)
        ' The command builder derives the INSERT and UPDATE commands from the SELECT. Generating
        ' an UPDATE requires the selected columns to include a key.
        Dim cb As New OdbcCommandBuilder(da)


        ' 2. Add a DataSet object and load it with data.
        Dim ds As DataSet
        Try
            ds = New DataSet
            da.Fill(ds)
        Catch ex As Exception
            WriteLog(ex.ToString)
            Exit Sub
        End Try

        ' i is never assigned, so it is 0. The row changed is the first one by Puesto, and only if
        ' at least one row exists.
        If ds.Tables(0).Rows.Count > i Then ds.Tables(0).Rows(i)("NPuntos") = 8

        ' 3. Create a new DataRow object by using the NewRow method. This method creates and returns a DataRow object that 
        ' has the same column schema as the DataTable into which its inserted. Add the new DataRow object to the DataTable's 
        ' Rows collection by using the DataRowCollection object's Add method. 
        Dim row As DataRow = ds.Tables(0).NewRow
        ' The appended row uses fixed values, including competition 2201 whatever idCompe is.
        ' Columns not set here are sent as their defaults or NULL.
        row("idCompe") = 2201
        row("Jornada") = 2
        row("NPuntos") = 8
        row("Puesto") = 8
        ds.Tables(0).Rows.Add(row)

        ' Update sends both the modified row and the added row. A failure is logged, and the
        ' in-memory DataSet keeps its changes.
        Try
            ' 4. Update the database, pass the OdbcDataAdapter the DataSet object containing the new rows and new column values. 
            ' The OdbcDataAdapter runs the commands built by the OdbcCommandBuilder with the values in the DataSet as parameters.
            da.Update(ds)
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try

    End Sub
End Module

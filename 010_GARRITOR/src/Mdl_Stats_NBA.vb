' Downloads the NBA standings XML from the STATS API, saves a timestamped copy under the local
' stats folder, and writes each team's conference and division rank into the Clasificacion row for
' the competition's latest round that has matches with idEstado = 7. StatsCrearURLDescarga builds
' the download URL from a template, using URL, key and secret from the configuration file when
' present, and signs it with a hash of key, secret and current Unix seconds. Feed team ids are
' turned into local team ids through the Equipos table before each update. CalculoGB is not
' reached from the loading path here; it fills the GB column per group from win/loss counts and
' relies on Puesto already being set. All database work goes through ADODB recordsets on the
' shared bdMySQL connection.
Imports System.IO
Imports System.Xml


Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem


Module Mdl_Stats_NBA
    ''' <summary>
    ''' Module-level state shared across calls; FechaHoy is rebuilt on every load and only feeds the
    ''' saved file name.
    ''' </summary>
    Private XmlFileEv As XmlDocument
    Private XmlEvents, xmlPar, xmlItem, xmlTeams, xmlTeam As XmlNodeList
    Private FechaHoy As String

    Public Sub CargarClasificacionStats_NBA(ByVal sport As String, ByVal idCompeStats As String, ByVal idCompe As Integer)
        Dim FileResultado As String
        Dim i As Short, j As Short
        Dim sidTemp As String, sidEqStats As String
        Dim sPuestoC As String, sPuestoD As String
        Dim sURL As String

        ' Builds a stamp of the form yyyyMMdd-HHmmss from the local clock, so each load writes a
        ' new file instead of overwriting the last one.
        FechaHoy = Format(My.Computer.Clock.LocalTime.Year, "0000") & _
                         Format(My.Computer.Clock.LocalTime.Month, "00") & _
                         Format(My.Computer.Clock.LocalTime.Day, "00")
        FechaHoy = FechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                               Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                               Format(My.Computer.Clock.LocalTime.Second, "00")

        FileResultado = DiscoLocal & "\Drasara\stats\Clasificaciones\nba"
        CrearDirectoriosNecesarios(FileResultado)

        Dim IntJornada As Integer
        ' Returns 0 when the competition has no round with idEstado = 7, and the updates then look
        ' for rows with Jornada = 0.
        IntJornada = AdivinarJoranadaClf(idCompe)

        sidTemp = ""
        ' Puts sport in place of DEPORTE and "idCompeStats/standings" in place of COMPE in the URL
        ' template.
        sURL = StatsCrearURLDescarga(sport, idCompeStats, "standings", "")

        Try
            FileResultado = FileResultado & "\file_Compes_" & Trim(sport) & "_nba_" & FechaHoy & ".xml"

            XmlFileEv = New XmlDocument
            ' The raw document is saved before any parsing, so the file on disk exists even if
            ' reading a team later fails.
            Using LectorXml As XmlReader = XmlReader.Create(sURL)
                Call XmlFileEv.Load(LectorXml)
            End Using
            XmlFileEv.Save(FileResultado)
            XmlEvents = XmlFileEv.SelectNodes("//divisions/division")
            For i = 0 To XmlEvents.Count - 1
                sidTemp = Trim(XmlEvents.Item(i).SelectSingleNode("divisionId").InnerText)
                xmlItem = XmlEvents.Item(i).SelectNodes("teams/team")
                For j = 0 To xmlItem.Count - 1
                    sidEqStats = Trim(xmlItem.Item(j).SelectSingleNode("teamId").InnerText)
                    xmlPar = xmlItem.Item(j).SelectNodes("conference")
                    ' Takes the rank from the first conference node only; if a team has no
                    ' conference or rank node, the null access jumps to the Catch and the
                    ' remaining teams are skipped.
                    sPuestoC = Trim(xmlPar.Item(0).SelectSingleNode("rank").InnerText)

                    xmlPar = xmlItem.Item(j).SelectNodes("division")
                    sPuestoD = Trim(xmlPar.Item(0).SelectSingleNode("rank").InnerText)
                    ' Passes the fixed sport id 3 for the Equipos lookup; the division rank
                    ' becomes Puesto and the conference rank PuestoC.
                    ActualizaPuestClf(3, idCompe, IntJornada, sidEqStats, sPuestoC, sPuestoD)
                Next j
            Next i
            XmlEvents = Nothing
        Catch ex As Exception
            ' Teams updated before an error keep their new ranks; nothing is rolled back.
            WriteLog("Error, CargarClasificacionStats_NBA, Err: " & ex.ToString)
        End Try
    End Sub

    Public Function AdivinarJoranadaClf(ByVal idCompe As Integer) As Integer
        Dim SQL As String, TbBusca As ADODB.Recordset
        AdivinarJoranadaClf = 0
        SQL = "SELECT MAX(Jornada) FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND idEstado = 7"
        TbBusca = New ADODB.Recordset
        TbBusca.Open(SQL, bdMySQL)  'forward sólo lectura
        ' MAX over no rows yields one row holding NULL, so both checks are needed to fall back to
        ' 0.
        If Not TbBusca.EOF AndAlso Not IsDBNull(TbBusca.Fields(0).Value) Then
            AdivinarJoranadaClf = TbBusca.Fields(0).Value
        End If
        TbBusca.Close()
        TbBusca = Nothing
    End Function

    Public Sub CalculoGB(ByVal idCompe As Integer, ByVal Jornada As Short)
        Dim rdoGrupos As ADODB.Recordset, SQLGrupos As String
        ' Each distinct group of the round is processed independently by CalculoGBGrupo.
        SQLGrupos = "SELECT DISTINCT(Grupo) FROM Clasificacion WHERE idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada)
        rdoGrupos = New ADODB.Recordset
        rdoGrupos.Open(SQLGrupos, bdMySQL)
        While Not rdoGrupos.EOF
            Call CalculoGBGrupo(idCompe, rdoGrupos.Fields("Grupo").Value, Jornada)
            rdoGrupos.MoveNext()
        End While
        rdoGrupos.Close()
        rdoGrupos = Nothing
    End Sub

    Public Sub CalculoGBGrupo(ByVal idCompe As Integer, ByVal iGrupo As Integer, ByVal Jornada As Short)
        Dim PartGanadosPuesto1 As Integer, PartPerdidosPuesto1 As Integer
        Dim rdoCla As ADODB.Recordset, SQLCla As String, GBc As Integer

        PartGanadosPuesto1 = 0
        PartPerdidosPuesto1 = 0
        ' Ordering by Puesto puts the rank-1 row first, so the leader's wins and losses are known
        ' before any other row uses them; if a group has no Puesto 1 row, the leader figures stay
        ' 0.
        SQLCla = "SELECT * FROM Clasificacion WHERE idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(Jornada) & " AND Grupo = " & Trim(iGrupo) & " ORDER BY Puesto"
        rdoCla = New ADODB.Recordset
        ' Cursor 2 and lock 3 are adOpenDynamic and adLockOptimistic, which allow the per-row
        ' Update below.
        rdoCla.Open(SQLCla, bdMySQL, 2, 3)
        While Not rdoCla.EOF
            If rdoCla.Fields("Puesto").Value = 1 Then
                PartGanadosPuesto1 = rdoCla.Fields("NPartidosGanados").Value
                PartPerdidosPuesto1 = rdoCla.Fields("NPartidosPerdidos").Value
                rdoCla.Fields("GB").Value = 0
            Else
                ' Games behind is ((leader wins − wins) + (losses − leader losses)) / 2, stored
                ' times 100 to keep half games as an integer. Example: leader 40-10, team 35-15
                ' gives 5 + 5 = 10, then 10 * 100 / 2 = 500, that is 5.00 games; a difference of 3
                ' gives 150, that is 1.5 games.
                GBc = PartGanadosPuesto1 - rdoCla.Fields("NPartidosGanados").Value + (rdoCla.Fields("NPartidosPerdidos").Value - PartPerdidosPuesto1)
                GBc = (GBc * 100) / 2
                rdoCla.Fields("GB").Value = GBc
            End If
            rdoCla.Update()
            rdoCla.MoveNext()
        End While
        rdoCla.Close()
        rdoCla = Nothing
    End Sub

    Public Function CheckIdHayQueCargarClf(ByVal idCompe As Integer) As Boolean
        Dim SQL As String, TbBusca As ADODB.Recordset
        ' True only when the competition's idTipoClasificacion is 10000 or more; a missing row or
        ' any error gives False.
        CheckIdHayQueCargarClf = False
        Try

            SQL = " SELECT idTipoClasificacion FROM Competiciones WHERE"
            SQL = SQL & " idCompe = " & Trim(idCompe)
            TbBusca = New ADODB.Recordset
            TbBusca.Open(SQL, bdMySQL)  'forward sólo lectura
            If Not TbBusca.EOF Then
                If (TbBusca.Fields("idTipoClasificacion").Value >= 10000) Then CheckIdHayQueCargarClf = True
            End If
            TbBusca.Close()
            TbBusca = Nothing
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    Public Sub ActualizaPuestClf(ByVal idDeporte As Integer, ByVal idCompe As Integer, ByVal Jornada As Integer,
                                            ByVal sidEqStats As String, ByVal sPuestoC As String, ByVal sPuestoD As String)

        Dim sNbEqGs As String, iidEqGs As Integer, sSQL As String, Tb As ADODB.Recordset, sPais As String, sGrupo As String
        sNbEqGs = ""
        sPais = ""
        sGrupo = ""
        ' An unknown, blank or non-numeric feed id yields -1, so the query matches idEquipo = -1
        ' and normally finds no row.
        iidEqGs = GetCodEqGs_STATS(idDeporte, sidEqStats, sNbEqGs, sPais, sGrupo)
        sSQL = "SELECT * FROM Clasificacion WHERE idCompe = " & Trim(idCompe)
        sSQL = sSQL & " AND Jornada =" & Trim(Jornada)
        sSQL = sSQL & " AND idEquipo =" & Trim(iidEqGs)
        Try
            Tb = New ADODB.Recordset
            Tb.Open(sSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' When no row exists for that team and round, nothing is written and no error is
            ' logged.
            If Not Tb.EOF Then
                Tb.Fields("Puesto").Value = Trim(sPuestoD)
                Tb.Fields("PuestoC").Value = Trim(sPuestoC)
                Tb.Update()
            End If
            Tb.Close()
            Tb = Nothing
        Catch ex As Exception
            WriteLog("Error, ActualizaPuestClf, Err: " & ex.ToString)
            ' Cancels a pending edit before closing, so a failed Update does not leave the
            ' recordset in edit mode when Close is called.
            If Tb IsNot Nothing AndAlso Tb.State = ADODB.ObjectStateEnum.adStateOpen Then
                If Not (Tb.EOF Or Tb.BOF) AndAlso Tb.EditMode <> ADODB.EditModeEnum.adEditNone Then Tb.CancelUpdate()
                Tb.Close()
            End If
            Tb = Nothing
            Exit Sub
        End Try
    End Sub

    Public Function StatsCrearURLDescarga(ByVal idDeporte As String, ByVal idCompeStats As String, ByVal idApi As String, ByVal sParam As String) As String
        Dim CRIPTOSECRET1970 As String
        ' Defaults first; STATS_Configuracion overwrites all three if the configuration node is
        ' present. Each placeholder below is replaced only at its first occurrence.
        StatsAccess.url = "http://api.stats.com/v1/stats/DEPORTE/COMPE/?accept=xml&api_key=STATSKEY&sig=CRIPTOSECRET"
        StatsAccess.key = "YOUR_STATS_API_KEY"
        StatsAccess.secret = "YOUR_STATS_API_SECRET"
        ' El nodo Configuracion/STATS del fichero de configuración (URL, KEY, SECRET), si está, manda.
        Call STATS_Configuracion()
        ' The signature is the SHA.GenerateSHA256String result for key, secret and the current
        ' Unix seconds concatenated as text, so it changes every second.
        CRIPTOSECRET1970 = SHA.GenerateSHA256String(StatsAccess.key + StatsAccess.secret + SecondsFrom1970)
        Dim UrlReal As String, IdDeporteTotal As String
        UrlReal = StatsAccess.url
        UrlReal = Replace(UrlReal, "DEPORTE", (idDeporte), 1)
        IdDeporteTotal = idCompeStats & "/" & idApi
        UrlReal = Replace(UrlReal, "COMPE", IdDeporteTotal, 1)
        UrlReal = Replace(UrlReal, "STATSKEY", StatsAccess.key, 1)
        UrlReal = Replace(UrlReal, "CRIPTOSECRET", CRIPTOSECRET1970, 1)
        StatsCrearURLDescarga = (UrlReal)
    End Function

    Public Sub STATS_Configuracion()
        Dim XmlDoc As New XmlDocument
        Dim XmlList As XmlNodeList

        Try
            ' With no resolver, loading the configuration never fetches external DTDs or entities.
            XmlDoc.XmlResolver = Nothing
            XmlDoc.Load(DiscoLocal & DIR_CONFIG & FICHERO_CONFIG)
            XmlList = XmlDoc.SelectNodes("Configuracion/STATS")
            ' Without a STATS node the defaults stay; a missing attribute throws, is logged, and
            ' leaves any fields already assigned with their new values.
            If XmlList.Count > 0 Then
                StatsAccess.url = Trim(XmlList.Item(0).SelectSingleNode("@URL").Value)
                StatsAccess.key = Trim(XmlList.Item(0).SelectSingleNode("@KEY").Value)
                StatsAccess.secret = Trim(XmlList.Item(0).SelectSingleNode("@SECRET").Value)
            End If
        Catch ex As Exception
            WriteLog("Error, STATS_Configuracion, Err: " & ex.Message)
        End Try
    End Sub

    Public Function SecondsFrom1970() As String
        Dim origin As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
        Dim diff As TimeSpan = DateTime.UtcNow - origin
        ' Milliseconds are converted to Long and integer-divided by 1000, dropping the fraction:
        ' 5,999 ms gives "5".
        SecondsFrom1970 = Trim(CLng(diff.TotalMilliseconds) \ 1000)
    End Function

    Public Function GetCodEqGs_STATS(ByVal idDeporte As Integer, ByVal idEqStats As String, ByRef nbEqGs As String, ByRef sPais As String, ByRef sGrupo As String) As Integer
        Dim sSQL As String, Tb As ADODB.Recordset
        Dim lIdEqStats As Long
        ' Blank and non-numeric ids return -1 without touching the database, so only a value that
        ' parses as Long is concatenated into the query.
        If Trim(idEqStats) = "" Then
            GetCodEqGs_STATS = -1
            Exit Function
        End If

        Try
            If Not Long.TryParse(Trim(idEqStats), lIdEqStats) Then
                GetCodEqGs_STATS = -1
                nbEqGs = ""
                sPais = ""
                Exit Function
            End If
            sSQL = "SELECT idEquipo, nbEquipo, Pais, Grupo FROM Equipos WHERE idEquipoElvitra = " & Trim(idEqStats)
            sSQL = sSQL & " AND idDeporte = " & Trim(idDeporte)
            Tb = New ADODB.Recordset
            Tb.Open(sSQL, bdMySQL) 'solo lectura
            If Not Tb.EOF Then
                GetCodEqGs_STATS = Tb.Fields("idEquipo").Value
                nbEqGs = Trim(Tb.Fields("nbEquipo").Value)
                sPais = Trim(Tb.Fields("Pais").Value)
                sGrupo = Trim(Tb.Fields("Grupo").Value)
            Else
                ' On no match, sGrupo is set to "0" alongside the cleared name and country.
                GetCodEqGs_STATS = -1 'No lo hemos encontrado
                nbEqGs = ""
                sPais = ""
                sGrupo = "0"
            End If

            Tb.Close()
            Tb = Nothing
        Catch ex As Exception
            GetCodEqGs_STATS = -1
            nbEqGs = ""
            sPais = ""
        End Try
    End Function

End Module

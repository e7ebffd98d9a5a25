' Helpers that tie a sports-statistics web feed to the MySQL database through ADODB and fill
' WinForms combo boxes and grids. For teams, SacarEquiposDeUnaCompeSTATS gets a signed URL from
' StatsCrearURLDescarga, which hashes the key, the secret and the current Unix seconds from
' SecondsFrom1970. It then loads the XML, saves a timestamped copy and passes every team node to
' SacarEquiposSTATS, which adds grid rows. The lookup routines read Conceptos (idTipo 50 for
' sports, 51 for rounds), Equipos, Competiciones and CompeticionesFases. Shared state lives in the
' module-level XML fields and the strSTATS and strSDAPI structures, so the single-argument
' GetCodEqGs_STATS and STATSCogerResultadoSegunDeporte need strSTATS.idDeporte set first.
Option Strict Off
Option Explicit On

Imports ADODB
Imports GARRITOR.Clasificacion
Imports System.Web
Imports OE_DLL_XML_MYSQL
Imports System.Xml


Module Mdl_Stats2

    ''' <summary>
    ''' Holds the downloaded document only while SacarEquiposDeUnaCompeSTATS runs; it is set to
    ''' Nothing on exit there and in VerXMlCompe1PaginaStats.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Receives every team element selected from XmlFileEv before it is handed to
    ''' SacarEquiposSTATS.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    Dim xmlTeams As XmlNodeList
    Dim xmlTeam As XmlNodeList
    Dim xmlcountry As XmlNodeList

    ''' <summary>
    ''' TotalMilliseconds is a Double, and the Long assignment rounds it because Option Strict is
    ''' off. Integer division then drops the milliseconds, so 1700000000500 ms gives the string
    ''' "1700000000". That string goes into the SHA-256 signature.
    ''' </summary>
    Function SecondsFrom1970() As String

        Dim UnixEpoch As Date
        Dim ts As Long
        Dim fechaactual As Date
        UnixEpoch = New Date(1970, 1, 1, 0, 0, 0)
        fechaactual = DateTime.UtcNow
        ts = fechaactual.Subtract(UnixEpoch).TotalMilliseconds
        SecondsFrom1970 = Trim(ts \ 1000)
    End Function

    ''' <summary>
    ''' Puts strSTATS back to sentinel values (-1 for ids, "" for strings), so code that reads it
    ''' can tell that no sport or competition is selected.
    ''' </summary>
    Sub ResetStrSTATS()

        strSTATS.idCompe = -1
        strSTATS.idDeporte = -1
        strSTATS.idTipoCompe = -1
        strSTATS.nbDeporte = ""
        strSTATS.idCompeSTATS = ""
        strSTATS.idSeasonSTATS = ""

    End Sub
    ''' <summary>
    ''' Fills the combo with one ELista per sport row of Conceptos, sorted by name. The display text
    ''' and the third argument are both nbConcepto, and the second argument carries idConcepto.
    ''' </summary>
    Sub Stats_CargarDeportes(cb1 As ComboBox)

        Dim SQL As String
        Dim rs As Recordset

        SQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"
        ' Trim on a number only turns it into the string "50" for concatenation.
        SQL = SQL & " WHERE idTipo = " & Trim(50)
        SQL = SQL & " ORDER BY nbConcepto"

        rs = New Recordset

        With cb1
            .Items.Clear()
        End With

        rs.Open(SQL, bdMySqlM)
        Do While rs.EOF = False

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, Trim(rs.Fields("nbConcepto").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing

    End Sub
    ''' <summary>
    ''' Downloads a season's team list for one competition into Dgv1 and keeps a copy of the raw XML
    ''' on disk. Failures are logged and not rethrown, so the caller only sees an empty or partly
    ''' filled grid.
    ''' </summary>
    Sub SacarEquiposDeUnaCompeSTATS(Dgv1 As DataGridView, sport As String, idCompeSTATS As String, iTemporada As Integer, iTipoAct As Short)
        '*************************************************
        'capturar los equipos que tiene una competicion
        '*************************************************

        Dim BOOL_ERROR As Boolean

        Dim sFormat As String = "{0:0000}"

        Dim sFecha As String        'fecha para mostrar y ordenar

        Dim sDirFich As String

        Dim CodFase As Short

        Dim sYear As String
        Dim sMes As String
        Dim sDia As String
        Dim sHora As String
        Dim sMinu As String
        Dim sSecg As String

        sYear = String.Format(sFormat, My.Computer.Clock.LocalTime.Year)
        sMes = String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sDia = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' Zero-padded yyyyMMdd keeps text sorting in step with date order; FechaHoy gets this
        ' date-only form.
        sFecha = sYear & sMes & sDia             'PARA Q SE PUEDA ORDENAR
        FechaHoy = sFecha

        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        sMinu = String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sSecg = String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' Adds -HHmmss, so each download file name is unique to the second and files sort by time.
        sFecha = (sFecha & "-" & sHora & sMinu & sSecg)

        sDirFich = DiscoLocal & "\Drasara\stats"
        CrearDirectoriosNecesarios(sDirFich)

        ' These module-wide SDAPI strings are emptied at the start of each run so values from an
        ' earlier run do not carry over.
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""


        BOOL_ERROR = False

        CodFase = 1

        SDAPI_PartidosNoCasados = ""
        ' The grid is cleared before the download, so on any failure it ends up empty and not
        ' stale.
        Dgv1.Rows.Clear()

        'descargar en el disco,desde la URL
        Try

            ' The signature inside the URL is built from the clock at this moment.
            Dim url As String = StatsCrearURLDescarga(sport, idCompeSTATS, "teams", "season=" & Trim(iTemporada))
            Dim dat As String = sDirFich & "\" & "file_Equipos_" & sFecha & ".xml"

            XmlFileEv = New XmlDocument
            ' Load performs the HTTP request. Save keeps the raw response before any parsing, even
            ' when it holds no teams.
            XmlFileEv.Load(url)
            XmlFileEv.Save(dat)
            ' "//team" matches team elements at any depth, not only direct children of the root.
            XmlEvents = XmlFileEv.SelectNodes("//team")

            'código para recoger los teams---------------------------------------------------------------------------------------
            If XmlEvents.Count <> 0 Then
                SacarEquiposSTATS(Dgv1, XmlEvents)
            Else
                BOOL_ERROR = True
            End If
            'FIN código para recoger los teams-----------------------------------------------------------------------------------

        Catch err As Exception
            ' The error is logged and swallowed. Rows already added by SacarEquiposSTATS stay in
            ' the grid.
            BOOL_ERROR = True
            WriteLogFutbol("SacarEquiposDeUnaCompeSTATS, Err: " & err.ToString)
        End Try

lbl_Salir:
        XmlFileEv = Nothing
    End Sub
    ''' <summary>
    ''' Turns each team node into a grid row through AnadirEquipoDGV. The display name is location
    ''' plus nickname (for example "Boston" and "Hawks" give "Boston Hawks"), and the id is teamId.
    ''' The result reaches the caller only through the grid.
    ''' </summary>
    Function SacarEquiposSTATS(Dgv1 As DataGridView, XmlNds As XmlNodeList) As Boolean

        Dim i As Short
        Dim statEqId As String
        Dim ok As Boolean

        Dim nombre As String

        Try

            SacarEquiposSTATS = False
            ok = False

            For i = 0 To XmlNds.Count - 1

                ' A node missing location, nickname or teamId makes SelectSingleNode return
                ' Nothing. InnerText then throws, the message box appears, and the remaining nodes
                ' are skipped.
                nombre = XmlNds(i).SelectSingleNode("location").InnerText
                nombre = nombre & " " & XmlNds(i).SelectSingleNode("nickname").InnerText

                statEqId = XmlNds(i).SelectSingleNode("teamId").InnerText
                'OjO!!!, ponemos el id de stats en el campo idequipoElvitra, de momento es igual

                AnadirEquipoDGV(Dgv1, nombre, statEqId)

            Next

        Catch err As Exception
            MsgBox(err.ToString)
        End Try

    End Function


    ''' <summary>
    ''' Fills the placeholders DEPORTE, COMPE, STATSKEY and CRIPTOSECRET in the StatsAccess.url
    ''' template. COMPE becomes "competition/api", or just the api name when no competition is
    ''' given. For example, "123" and "teams" give "123/teams", and "" and "teams" give "teams".
    ''' </summary>
    Function StatsCrearURLDescarga(idDeporte As String, idCompeStats As String, idApi As String, sParam As String) As String
        Dim CripSecret As String

        ' The secret is never placed in the URL itself, only inside this SHA-256 hash of key,
        ' secret and current seconds.
        CripSecret = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())
        Dim strUrl As String
        strUrl = StatsAccess.url
        strUrl = Replace(strUrl, "DEPORTE", idDeporte)

        Dim idCompe As String
        If idCompeStats <> "" Then
            idCompe = idCompeStats & "/" & idApi
        Else
            idCompe = idApi
        End If
        strUrl = Replace(strUrl, "COMPE", idCompe)

        strUrl = Replace(strUrl, "STATSKEY", StatsAccess.key)
        strUrl = Replace(strUrl, "CRIPTOSECRET", CripSecret)
        If sParam <> "" Then
            ' Extra parameters are joined with "&", so the result is only a well-formed query when
            ' the template already contains "?".
            strUrl = strUrl & "&" & sParam
        End If

        StatsCrearURLDescarga = strUrl

    End Function
    ''' <summary>
    ''' Maps a feed team id to the local team through Equipos.idEquipoElvitra within the given
    ''' sport. It returns idEquipo or -1. A blank id returns -1 at once and leaves all ByRef outputs
    ''' untouched. When no row matches, sGrupo is set to "0". On an error sGrupo keeps the caller's
    ''' value.
    ''' </summary>
    Public Function GetCodEqGs_STATS(idDeporte As Integer, idEqStats As String, ByRef nbEqGs As String, ByRef sPais As String, ByRef sGrupo As String) As Integer

        Dim SQL As String
        Dim rs As Recordset
        Dim idNum As Long

        If Trim(idEqStats) = "" Then
            GetCodEqGs_STATS = -1
            Exit Function
        End If

        Try
            ' Only a parsed Long reaches the SQL text. For example, " 42 " becomes 42, while "4a"
            ' throws, is logged, and yields -1.
            If Not Long.TryParse(Trim(idEqStats), idNum) Then
                Throw New FormatException("idEqStats: " & idEqStats)
            End If
            SQL = "SELECT idEquipo, nbEquipo, Pais, Grupo FROM Equipos WHERE idEquipoElvitra = " & Trim(idNum)
            SQL = SQL & " AND idDeporte = " & Trim(idDeporte)
            rs = New Recordset
            rs.Open(SQL, bdMySqlM)


            If rs.EOF = False Then
                GetCodEqGs_STATS = rs.Fields("idEquipo").Value
                nbEqGs = Trim(rs.Fields("nbEquipo").Value)
                sPais = Trim(rs.Fields("Pais").Value)
                sGrupo = Trim(rs.Fields("Grupo").Value)
            Else
                GetCodEqGs_STATS = -1
                nbEqGs = ""
                sPais = ""
                sGrupo = "0"
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLogFutbol("GetCodEqGs_STATS, error: " & ex.ToString)
            GetCodEqGs_STATS = -1
            nbEqGs = ""
            sPais = ""
        End Try
    End Function
    Sub AnadiraDVGStats(Dgv1 As DataGridView, statsCompe As String, idParte As String, nbParte As String, idRound As String, nbRound As String)

        Dim row As DataGridViewRow
        Dim Cell As DataGridViewCell
        Dim i As Short
        Dim conc As String
        Dim Encontrado As Boolean

        conc = nbParte & "@@" & nbRound & "@@" & idParte & "@@" & idRound
        Encontrado = False

        For i = 0 To Dgv1.Rows.Count - 1

            If UCase(Dgv1.Item(0, i).Value) = UCase(conc) Then
                Encontrado = True
            End If
        Next

        If Encontrado = False Then
            row = New DataGridViewRow
            Cell = New DataGridViewTextBoxCell
            Cell.Value = conc
            row.Cells.Add(Cell)
            Dgv1.Rows.Add(row)
        End If

    End Sub
    ''' <summary>
    ''' Registers a round name as a Conceptos row of type 51 when that exact name is not already
    ''' there. These rows are what CargarFasesSTATS later lists.
    ''' </summary>
    Sub AnadirAConceptoRondaStats(nbRondaStats As String)

        Dim rS As Recordset
        Dim SqlC As String
        Dim idConcepto As Integer

        SqlC = "SELECT * FROM Conceptos"
        SqlC = SqlC & " WHERE idTipo = 51"
        ' Backslashes and single quotes are doubled so the name stays inside the MySQL string
        ' literal. For example, O'Neil becomes 'O''Neil'.
        SqlC = SqlC & " AND nbConcepto = '" & Replace(Replace(nbRondaStats, "\", "\\"), "'", "''") & "'"
        rS = New Recordset
        ' A dynamic cursor with optimistic locking makes the recordset updatable, so AddNew and
        ' Update write the row directly.
        rS.Open(SqlC, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rS.EOF = True Then
            ' The new id comes from GetIdConcepto for type 51 before the row is added. The other
            ' columns get blank or sentinel values.
            idConcepto = GetIdConcepto(51)
            rS.AddNew()
            rS.Fields("idTipo").Value = 51
            rS.Fields("nbConcepto").Value = nbRondaStats
            rS.Fields("idConcepto").Value = idConcepto
            rS.Fields("abrConcepto").Value = ""
            rS.Fields("WHERE_IN").Value = ""
            rS.Fields("HistoricoRes").Value = ""
            rS.Fields("nbConceptoING").Value = ""
            rS.Fields("idConceptoElvitra").Value = -1
            rS.Fields("abrConceptoElvitra").Value = ""
            rS.Fields("descripcion").Value = ""
            rS.Fields("idTipoParticipante").Value = 0
            rS.Fields("nbConceptoGsm").Value = ""
            rS.Update()
        End If
        rS.Close()
        rS = Nothing

    End Sub

    ''' <summary>
    ''' Lists active competitions (idEstado 0) of the sport that have a non-empty idCompeSDAPI. Each
    ''' row has four columns: idCompe, nbCompe, idCompeSDAPI and the result of GetRondasCasadas for
    ''' that competition.
    ''' </summary>
    Sub CargarCompeticionesStatsCasadas(dgv1 As DataGridView, idDeporte As Integer)

        Dim rs As Recordset
        Dim SQL As String
        Dim row As DataGridViewRow
        Dim Cell As DataGridViewCell
        Dim idCompeSDAPI As String

        SQL = "SELECT nbCompe, idCompe, idCompeSDAPI FROM Competiciones"
        SQL = SQL & " WHERE idDeporte = " & Trim(idDeporte)
        SQL = SQL & " AND idEstado = 0"
        SQL = SQL & " AND idCompeSDAPI <> ''"
        SQL = SQL & " ORDER BY nbCompe"

        dgv1.Rows.Clear()

        rs = New Recordset
        rs.Open(SQL, bdMySqlM)

        Do While rs.EOF = False

            idCompeSDAPI = Trim(rs.Fields("idCompeSDAPI").Value)

            ' Only ids shorter than ten characters get a row. For example, "12345" is listed and
            ' "0123456789" is skipped.
            If Len(idCompeSDAPI) < 10 Then

                row = New DataGridViewRow
                Cell = New DataGridViewTextBoxCell

                Cell.Value = Trim(rs.Fields("idCompe").Value)
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(rs.Fields("nbCompe").Value)
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(rs.Fields("idCompeSDAPI").Value)
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = GetRondasCasadas(rs.Fields("idCompe").Value)
                row.Cells.Add(Cell)

                dgv1.Rows.Add(row)
            End If
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Same filling pattern as Stats_CargarDeportes, but it lists the round concepts (idTipo 51).
    ''' </summary>
    Sub CargarFasesSTATS(cb1 As ComboBox)

        Dim SQL As String
        Dim rs As Recordset

        SQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"
        SQL = SQL & " WHERE idTipo = 51"
        SQL = SQL & " ORDER BY nbConcepto"

        rs = New Recordset

        With cb1
            .Items.Clear()
        End With

        rs.Open(SQL, bdMySqlM)
        Do While rs.EOF = False

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, Trim(rs.Fields("nbConcepto").Value)))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing

    End Sub

    ''' <summary>
    ''' Builds the signed "box" URL for the season and hands it to Process.Start, which opens it
    ''' with the system's default handler, normally a browser. Nothing is downloaded or parsed here.
    ''' </summary>
    Sub VerXMlCompe1PaginaStats(sport As String, idCompeSDAPI As String, idTemporada As Integer, iTipoAct As Short)

        Dim sUrl As String
        Dim proc As System.Diagnostics.Process


        sUrl = StatsCrearURLDescarga(sport, idCompeSDAPI, "box", "season=" & Trim(idTemporada))

        proc = New Process
        Process.Start(sUrl)

lbl_Salir:
        XmlFileEv = Nothing
    End Sub

    ''' <summary>
    ''' Looks up the sport name in Conceptos (idTipo 50) for the given id.
    ''' </summary>
    Public Function GetNbDeporteStats(idDeporte As Short) As String

        Dim SQL As String
        Dim rs As Recordset
        Dim nbConcepto As String

        nbConcepto = ""

        SQL = "SELECT nbConcepto FROM Conceptos WHERE idTipo = " & Trim(50)
        SQL = SQL & " AND idConcepto = " & Trim(idDeporte)

        rs = New Recordset

        ' Any error is logged and the name stays "", so an unknown id and a failed query both return "".
        Try

            rs.Open(SQL, bdMySqlM)
            If rs.EOF = False Then
                nbConcepto = Trim(rs.Fields("nbConcepto").Value)
            End If

            rs.Close()
            rs = Nothing


        Catch ex As Exception
            WriteLogFutbol("GetNbDeporteStats, error: " & ex.ToString)
            ' The recordset is closed only if Open succeeded, because closing an unopened ADODB
            ' recordset would raise a second error inside the handler.
            If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End Try

        GetNbDeporteStats = nbConcepto

    End Function

    ''' <summary>
    ''' Returns nbRoundGsm for the competition, or "" when there is no row. With several rows only
    ''' the first is used, and there is no ORDER BY to fix which one that is.
    ''' </summary>
    Public Function StatsGetCompeFases(idCompe As Integer) As String

        Dim SQL As String
        Dim rs As Recordset

        StatsGetCompeFases = ""

        SQL = "SELECT nbRoundGsm FROM Garbeto_Gsm WHERE idCompe = " & Trim(idCompe)

        rs = New Recordset

        rs.Open(SQL, bdMySqlM)
        If rs.EOF = False Then
            StatsGetCompeFases = Trim(rs.Fields("nbRoundGsm").Value)
        End If

        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Returns idSeasonElvitra, or -1 when the competition is missing. Trim turns the value into a
    ''' string, and the implicit conversion back to Integer happens because Option Strict is off.
    ''' </summary>
    Public Function GetStatsSeason(idCompe As Integer) As Integer

        Dim SQL As String
        Dim rs As Recordset

        GetStatsSeason = -1

        SQL = "SELECT idSeasonElvitra FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        rs = New Recordset

        rs.Open(SQL, bdMySqlM)
        If rs.EOF = False Then
            GetStatsSeason = Trim(rs.Fields("idSeasonElvitra").Value)
        End If

        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Same lookup as the overload above, but the sport comes from strSTATS.idDeporte, which must
    ''' be set first. After ResetStrSTATS it is -1.
    ''' </summary>
    Public Function GetCodEqGs_STATS(idEqStats As String, ByRef nbEqGs As String, ByRef sPais As String, ByRef sGrupo As String) As Integer

        Dim SQL As String
        Dim rs As Recordset
        Dim idNum As Long

        If Trim(idEqStats) = "" Then
            GetCodEqGs_STATS = -1
            Exit Function
        End If

        Try
            If Not Long.TryParse(Trim(idEqStats), idNum) Then
                Throw New FormatException("idEqStats: " & idEqStats)
            End If
            SQL = "SELECT idEquipo, nbEquipo, Pais, Grupo FROM Equipos WHERE idEquipoElvitra= " & Trim(idNum) & " AND idDeporte = " & Trim(strSTATS.idDeporte)

            rs = New Recordset
            rs.Open(SQL, bdMySqlM)


            If rs.EOF = False Then
                GetCodEqGs_STATS = rs.Fields("idEquipo").Value
                nbEqGs = Trim(rs.Fields("nbEquipo").Value)
                sPais = Trim(rs.Fields("Pais").Value)
                sGrupo = Trim(rs.Fields("Grupo").Value)
            Else
                GetCodEqGs_STATS = -1
                nbEqGs = ""
                sPais = ""
                sGrupo = "0"
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLogFutbol("GetCodEqGs_Stats, error: " & ex.ToString)
            GetCodEqGs_STATS = -1
            nbEqGs = ""
            sPais = ""
        End Try

    End Function

    ''' <summary>
    ''' Reads the phase row for strSDAPI.idCompe and strSDAPI.CodFase, which must be set first. It
    ''' copies NVictorias and sets bPlayoff only when TFases is 6. With no matching row both fields
    ''' keep their previous values.
    ''' </summary>
    Sub CheckIfTipoFasePlayOff()

        Dim SQL As String
        Dim rs As Recordset

        SQL = "SELECT * FROM CompeticionesFases WHERE idCompe = " & Trim(strSDAPI.idCompe)
        SQL = SQL & " AND CodFase = " & Trim(strSDAPI.CodFase)
        rs = New Recordset

        rs.Open(SQL, bdMySqlM)

        If rs.EOF = False Then

            strSDAPI.nVictorias = rs.Fields("NVictorias").Value
            If rs.Fields("TFases").Value = 6 Then
                strSDAPI.bPlayoff = True
            Else
                strSDAPI.bPlayoff = False
            End If

        End If
        rs.Close()

        rs = Nothing

    End Sub

    ''' <summary>
    ''' Picks the score text by strSTATS.idDeporte. Baseball reads runs from the first
    ''' linescoreTotals node, and every other sport reads the score child. There is no Try, so a
    ''' missing node throws to the caller.
    ''' </summary>
    Function STATSCogerResultadoSegunDeporte(xmlItemRes As XmlNode) As String

        Dim s1 As String
        Dim rr As XmlNodeList
        s1 = ""

        Select Case strSTATS.idDeporte

            Case enumDeportes.football

                s1 = xmlItemRes.SelectSingleNode("score").InnerText

            Case enumDeportes.basket

                s1 = xmlItemRes.SelectSingleNode("score").InnerText

            Case enumDeportes.tennis

                s1 = xmlItemRes.SelectSingleNode("score").InnerText

            Case enumDeportes.baseball

                rr = xmlItemRes.SelectNodes("linescoreTotals")
                s1 = rr(0).SelectSingleNode("runs").InnerText

            Case 50, 51

                s1 = xmlItemRes.SelectSingleNode("score").InnerText

            Case Else

                s1 = xmlItemRes.SelectSingleNode("score").InnerText

        End Select

        STATSCogerResultadoSegunDeporte = s1

    End Function
End Module

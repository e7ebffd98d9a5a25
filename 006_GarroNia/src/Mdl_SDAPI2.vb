' Links local competitions, rounds and teams stored through ADO to an XML sports feed, and fills
' Windows Forms grids and combo boxes for that work. The download routines build a feed URL from
' Servidor_SDAPI, Usuario_SDAPI, a sport path and a competition id. They page through it with
' _pgNm, save each raw page under DiscoLocal with a timestamped name, and pass the parsed
' XmlDocument to a parser, which fills the globals strParSDAPI and strSDAPI and adds deduplicated
' grid rows. The write-back routines store links in Garbeto_Gsm, Equipos and Conceptos and number
' matches in Calendario. Round names saved by ActualizarCasamiento must exist before
' ObtenerIdStagesUnaCompe or GetStagesCompe can turn them into stage ids, which GetCompeStages
' then reads. Every routine shares the module-level XML fields and globals, so calls must not
' overlap.
Imports ADODB
Imports ProcesarXML
Imports System.Xml
Imports System.Net.Mime.MediaTypeNames
Module Mdl_SDAPI2

    ''' <summary>
    ''' Every download routine here uses XmlFileEv and XmlEvents. Each loaded page stays in
    ''' XmlFileEv until the loop sets it to Nothing, and XmlEvents holds that page's match or
    ''' competition list only long enough to test its count. Because both are module-wide, two
    ''' downloads running at once would overwrite each other's document.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    ''' <summary>
    ''' Working lists shared by the parsers. xmlPar holds a page's matches, xmlItem holds the
    ''' current matchInfo (or, in LoadCompeticionesDeporte, the season list), and xmlTeams holds the
    ''' competition or contestants. CogerFaseJornada_Item_Stage and _Round declare their own local
    ''' xmlTeams, so they leave this field untouched.
    ''' </summary>
    Private xmlPar As XmlNodeList
    Private xmlItem As XmlNodeList
    Private xmlTeams As XmlNodeList
    Private xmlTeam As XmlNodeList

    ''' <summary>
    ''' Prepares a value for use inside a single-quoted SQL literal by doubling backslashes and then
    ''' doubling each single quote, so it\'s becomes it\\''s. Callers use it for the values they put
    ''' between quotes. Numeric ids elsewhere in this module are joined into the SQL unquoted after
    ''' Trim.
    ''' </summary>
    Private Function EscaparSQL(ByVal sValor As String) As String
        EscaparSQL = Replace(Replace(sValor, "\", "\\"), "'", "''")
    End Function
    ''' <summary>
    ''' Downloads the sport's tournament calendar once, saves the raw XML, and adds one grid row for
    ''' each season (tournamentCalendar) of each competition whose country passes the filter. The
    ''' grid is not cleared first, so repeated calls append rows. idDeporte is the feed's sport path
    ''' segment, such as "footballdata", not a numeric id.
    ''' </summary>
    Public Sub LoadCompeticionesDeporte(ByVal dvg1 As DataGridView, ByVal idDeporte As String)

        Dim URLgc As String
        Dim URL As String
        Dim bError As Boolean
        Dim XmlNd As XmlNode
        Dim szFecha As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        Dim szFechaYYYYMMDD As String
        Dim szDiscoLocal As String
        Dim szFic As String
        Dim szFec As String
        Dim szMtch As String
        Dim i As Short
        Dim j As Short
        Dim idCompeSDAPI As String
        Dim idCsdapi As String
        Dim sCountry As String
        Dim sCompe As String
        Dim sSeason As String
        Dim le As Short


        ' Each part is zero-padded, four digits for the year and two for the others, so the date
        ' reads YYYYMMDD. The global FechaHoy keeps this date-only form. The time appended next as
        ' -HHMMSS (9:05:03 gives -090503) makes file names from separate runs distinct down to the
        ' second.
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFechaYYYYMMDD = szFecha

        FechaHoy = szFechaYYYYMMDD
        szFechaYYYYMMDD = szFechaYYYYMMDD & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


        szDiscoLocal = DiscoLocal

        ' Raw files go to a fixed perform subfolder of DiscoLocal. CreateDirectory also builds any
        ' missing parent folders, so the first run on a new disk works.
        szDiscoLocal = szDiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(szDiscoLocal) Then
            'create directory
            My.Computer.FileSystem.CreateDirectory(szDiscoLocal)

        End If

        szFic = szDiscoLocal & "\" & "file_" & szFechaYYYYMMDD & ".xml"

        ' The tokens are replaced in the order USUARIO, then SPORT, giving
        ' <server>/<sport>/tournamentcalendar/<user>?_rt=b.
        URL = Servidor_SDAPI & "/SPORT/tournamentcalendar/USUARIO?_rt=b"
        URL = Replace(URL, "USUARIO", Usuario_SDAPI)
        URL = Replace(URL, "SPORT", idDeporte)
        Try

            ' This second assignment sets the file name that is actually used. It includes the
            ' sport, so calendars of different sports saved in the same second get different
            ' files.
            szFic = szDiscoLocal & "\" & "file_Calendar_" & idDeporte & "_" & szFechaYYYYMMDD & ".xml"

            XmlFileEv = New XmlDocument
            ' XmlDocument.Load fetches the URL directly. Any network or parse failure jumps to the
            ' outer Catch, which logs the error and leaves the rows added so far. Save writes the
            ' document exactly as loaded, before any filtering.
            XmlFileEv.Load(URL)
            ' Guardamos el fichero XML, sin formatear en un fichero
            XmlFileEv.Save(szFic)
            XmlEvents = XmlFileEv.SelectNodes("tournamentCalendars/competition")
            For i = 0 To XmlEvents.Count - 1
                Try
                    ' When a competition has no country attribute, SelectSingleNode returns
                    ' Nothing and reading .Value throws. The Catch turns that into "USA", so such
                    ' competitions are listed only for the four sports in the first Case.
                    sCountry = Trim(XmlEvents(i).SelectSingleNode("@country").Value)
                Catch ex As Exception
                    sCountry = "USA"
                End Try
                ' There are two filters. The four sports named accept SPAIN, EUROPE, WORLD and
                ' USA, compared through UCase; every other sport accepts only the first three. In
                ' the first branch a season without @id or @name throws out to the outer Catch and
                ' ends the whole load, while the second branch skips only that season.
                Select Case idDeporte
                    Case "basketballdata", "footballdata", "baseballdata", "icehockeydata"
                        If UCase(sCountry) = "SPAIN" Or
                            UCase(sCountry) = "EUROPE" Or
                            UCase(sCountry) = "WORLD" Or
                            UCase(sCountry) = "USA" Then
                            idCompeSDAPI = Trim(XmlEvents(i).SelectSingleNode("@id").Value)
                            sCompe = Trim(XmlEvents(i).SelectSingleNode("@name").Value)
                            xmlItem = XmlEvents(i).SelectNodes("tournamentCalendar")
                            For le = 0 To xmlItem.Count - 1
                                idCsdapi = Trim(xmlItem(le).SelectSingleNode("@id").Value)
                                sSeason = Trim(xmlItem(le).SelectSingleNode("@name").Value)
                                ' The competition @id goes into AnadiraDVG's idCSDAPI slot and the
                                ' season @id into its idCompeSDAPI slot. The grid's hidden fourth
                                ' column therefore holds the competition id, and the visible fifth
                                ' column holds the season's calendar id. For example, competition
                                ' c1 with seasons s1 and s2 gives two rows that share c1.
                                AnadiraDVG(dvg1, sCompe, idCompeSDAPI, sSeason, idCsdapi, sCountry)
                            Next
                            xmlItem = Nothing
                        End If
                    Case Else
                        If UCase(sCountry) = "SPAIN" Or
                            UCase(sCountry) = "EUROPE" Or
                            UCase(sCountry) = "WORLD" Then
                            idCompeSDAPI = Trim(XmlEvents(i).SelectSingleNode("@id").Value)
                            sCompe = Trim(XmlEvents(i).SelectSingleNode("@name").Value)
                            xmlItem = XmlEvents(i).SelectNodes("tournamentCalendar")
                            For le = 0 To xmlItem.Count - 1
                                Try
                                    idCsdapi = Trim(xmlItem(le).SelectSingleNode("@id").Value)
                                    sSeason = Trim(xmlItem(le).SelectSingleNode("@name").Value)
                                    AnadiraDVG(dvg1, sCompe, idCompeSDAPI, sSeason, idCsdapi, sCountry)
                                Catch ex As Exception

                                End Try
                            Next
                            xmlItem = Nothing
                        End If
                End Select
            Next

            XmlEvents = Nothing

            MoverArchivoDirectorioProcesadosPerform("icehockeydata", Trim(strSDAPI.compeSDAPI), "resultados", szFic)

        Catch ex As Exception
            bError = True
            WriteLogFutbol("Error, Cargarcompeticiones deporte, Err: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Builds one unbound row of five text cells in the order name, season, country, idCSDAPI,
    ''' idCompeSDAPI. This matches the five columns that PonerCabecerasCompeSDAPI creates, so the
    ''' grid needs that setup before any rows are added.
    ''' </summary>
    Public Sub AnadiraDVG(ByVal dvg1 As DataGridView, ByVal nbCompeSDAPI As String, ByVal idCSDAPI As String, ByVal Season As String, ByVal idCompeSDAPI As String, ByVal sCountry As String)
        Dim CellGrid As DataGridViewCell
        Dim RowGrid As New DataGridViewRow
        Dim Cont As Short
        CellGrid = New DataGridViewTextBoxCell
        CellGrid.Value = nbCompeSDAPI
        RowGrid.Cells.Add(CellGrid)

        CellGrid = New DataGridViewTextBoxCell
        CellGrid.Value = Season
        RowGrid.Cells.Add(CellGrid)

        CellGrid = New DataGridViewTextBoxCell
        CellGrid.Value = sCountry
        RowGrid.Cells.Add(CellGrid)
        '_________________________________________

        'Coger otro componente del XML
        CellGrid = New DataGridViewTextBoxCell
        CellGrid.Value = Trim(idCSDAPI)
        RowGrid.Cells.Add(CellGrid)

        CellGrid = New DataGridViewTextBoxCell
        CellGrid.Value = Trim(idCompeSDAPI)
        RowGrid.Cells.Add(CellGrid)


        'Los pintamos en el grid
        dvg1.Rows.Add(RowGrid)
    End Sub
    ''' <summary>
    ''' Prepares the grid for AnadiraDVG rows: five read-only columns with fixed widths, the fourth
    ''' one hidden, no new-row placeholder and no row headers. Setting ColumnCount to 5 adds or
    ''' removes columns until there are exactly five.
    ''' </summary>
    Public Sub PonerCabecerasCompeSDAPI(ByVal DgTmp As DataGridView)

        DgTmp.ColumnCount = 5
        DgTmp.ReadOnly = True

        DgTmp.Columns(0).HeaderText = "Competición"
        DgTmp.Columns(0).Width = 180

        DgTmp.Columns(1).HeaderText = "Temporada"
        DgTmp.Columns(1).Width = 75

        DgTmp.Columns(2).HeaderText = "Pais"
        DgTmp.Columns(2).Width = 80

        DgTmp.Columns(3).HeaderText = "idCSDAPI"
        DgTmp.Columns(3).Width = 130

        DgTmp.Columns(4).HeaderText = "idSDAPI"
        DgTmp.Columns(4).Width = 120

        DgTmp.Columns(3).Visible = False
        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False
    End Sub
    ''' <summary>
    ''' Same layout as PonerCabecerasCompeSDAPI with different captions. Both the fourth and fifth
    ''' headers read idSTATS, and the fourth is hidden.
    ''' </summary>
    Public Sub PonerCabecerasCompeSTATS(ByVal DgTmp As DataGridView)

        DgTmp.ColumnCount = 5
        DgTmp.ReadOnly = True

        DgTmp.Columns(0).HeaderText = "Competición"
        DgTmp.Columns(0).Width = 180

        DgTmp.Columns(1).HeaderText = "Abrebiatura"
        DgTmp.Columns(1).Width = 75

        DgTmp.Columns(2).HeaderText = "Pais"
        DgTmp.Columns(2).Width = 80

        DgTmp.Columns(3).HeaderText = "idSTATS"
        DgTmp.Columns(3).Width = 130

        DgTmp.Columns(4).HeaderText = "idSTATS"
        DgTmp.Columns(4).Width = 120

        DgTmp.Columns(3).Visible = False
        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False
    End Sub
    ''' <summary>
    ''' Clears the combo, then fills it from the Conceptos rows with idTipo 34, sorted by name. Each
    ''' ELista gets the trimmed name, the idConcepto and the name again. The recordset uses ADO's
    ''' default forward-only, read-only cursor on the shared bdMySqlM connection.
    ''' </summary>
    Public Sub SDAPI_CargarDeportesSDAPI(ByVal cb1 As ComboBox)

        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"

        sSQL = sSQL & " WHERE idTipo = 34"
        sSQL = sSQL & " ORDER BY nbConcepto"

        cb1.Items.Clear()


        rs.Open(sSQL, bdMySqlM)
        Do While Not rs.EOF


            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, Trim(rs.Fields("nbConcepto").Value)))
            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Lists the distinct round or stage names of one feed competition in Dgv1. It pages through
    ''' the match feed for idCompeSDAPI, saves each page, and lets SacarRondasSDAPI add the names
    ''' from each page. iTipoAct 1 asks for fixtures in ascending order and 2 asks for played
    ''' matches newest first. Any other value behaves like 1, except that the saved file names say
    ''' Resultados.
    ''' </summary>
    Public Sub SacarRondasDeUnaCompeSDAPI(ByVal Dgv1 As DataGridView, ByVal sport As String, ByVal idDeporte As Integer, ByVal idCompeSDAPI As String, ByVal iTipoAct As Short)

        Dim URLgc As String
        Dim URL As String
        Dim bError As Boolean
        Dim XmlNd As XmlNode
        Dim szFecha As String
        Dim szFechaYYYYMMDD As String
        Dim szDiscoLocal As String
        Dim szFic As String
        Dim szFec As String
        Dim szMtch As String
        Dim i As Short
        Dim xmlCompe As XmlNodeList
        Dim sTIpoAct As String


        If iTipoAct = 1 Then
            sTIpoAct = "Calendario"
        Else
            sTIpoAct = "Resultados"
        End If

        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFechaYYYYMMDD = szFecha

        FechaHoy = szFechaYYYYMMDD
        szFechaYYYYMMDD = szFechaYYYYMMDD & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


        szDiscoLocal = DiscoLocal

        szDiscoLocal = szDiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(szDiscoLocal) Then
            'create directory
            My.Computer.FileSystem.CreateDirectory(szDiscoLocal)

        End If
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""

        URLgc = Servidor_SDAPI & "/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"

        URLgc = Replace(URLgc, "USUARIO", Usuario_SDAPI)
        URLgc = Replace(URLgc, "SDAPI_IDCOMPETICION", idCompeSDAPI)
        URLgc = Replace(URLgc, "SPORT", sport)

        Dim bTerminado As Boolean
        Dim iPagina As Short

        bTerminado = False
        iPagina = 1
        SDAPI_PartidosNoCasados = ""

        'limpiar dgv1
        Dgv1.Rows.Clear()
        ' The loop ends when a page has no match elements, when any load or parse error occurs,
        ' or, for iTipoAct 2, after page 2. iPagina is raised before the check, so it reads 3
        ' after the second page. Results therefore stop at two pages, and the other types run
        ' until they reach an empty page.
        Do While bTerminado = False
            ' _pgNm is the page number, starting at 1; Trim turns the Short into text, so page 3
            ' gives "&_pgNm=3". The Select below rebuilds URL with the sort order appended.
            URL = URLgc & "&_pgNm=" & Trim(iPagina)

            Select Case iTipoAct
                Case 1
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"
                Case 2
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=desc&status=played"
                Case Else
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"

            End Select

            Try

                ' The page number is part of the file name, so each page of one run gets its own
                ' file, for example file_Calendario_pgNm=2_<date>-<time>.xml.
                szFic = szDiscoLocal & "\" & "file_" & sTIpoAct & "_pgNm=" & Trim(iPagina) & "_" & szFechaYYYYMMDD & ".xml"

                XmlFileEv = New XmlDocument
                XmlFileEv.Load(URL)
                ' Guardamos el fichero XML, sin formatear en un fichero
                XmlFileEv.Save(szFic)

                XmlEvents = XmlFileEv.SelectNodes("matches/match")
                ' A page with no match elements marks the end. If the first page is empty, the
                ' loop ends and the grid stays cleared.
                If XmlEvents.Count <> 0 Then
                    SacarRondasSDAPI(Dgv1, idDeporte, XmlFileEv)
                Else
                    bTerminado = True
                End If

                XmlEvents = Nothing

                ' This call comes after SacarRondasSDAPI, so strSDAPI.compeSDAPI already holds the
                ' competition name from this page's last match. On an empty page it keeps the
                ' previous value.
                MoverArchivoDirectorioProcesadosPerform(sport, Trim(strSDAPI.compeSDAPI), sTIpoAct, szFic)


            Catch ex As Exception
                bTerminado = True
                WriteLogFutbol("Error, CargarCalendarioSDAPI, Err: " & ex.ToString)
            End Try
            iPagina = iPagina + 1
            If iTipoAct = 2 And iPagina > 2 Then
                bTerminado = True
            End If
            ' Dropping the document on each pass lets the previous page be collected; the next Try
            ' assigns XmlFileEv again anyway.
            XmlFileEv = Nothing

        Loop

    End Sub
    Public Function SacarRondasSDAPI(ByVal Dgv1 As DataGridView, ByVal idDeporte As Integer, ByVal XmlNd As XmlDocument) As Boolean
        Dim XmlNd2 As XmlNode
        Dim fError As Boolean
        Dim bError2 As Boolean
        Dim i As Short
        Dim nParti As Integer
        Try

            bError2 = False
            fError = False
            xmlPar = XmlNd.SelectNodes("matches/match")
            nParti = xmlPar.Count

            szMensaje = ""
            If nParti = 0 Then

            Else
                For i = 0 To xmlPar.Count - 1

                    ResetStrParSDAPI()
                    xmlItem = xmlPar(i).SelectNodes("matchInfo")
                    'Coger el idPartidoSDAPI
                    XmlNd2 = xmlPar(i).SelectSingleNode("matchInfo")
                    ' xmlItem(0) is the first matchInfo child. XmlNodeList returns Nothing for an
                    ' index past the end, so a match without matchInfo fails here.
                    strParSDAPI.game_id = Trim(xmlItem(0).SelectSingleNode("@id").Value)

                    Try
                        strParSDAPI.week = Trim(xmlItem(0).SelectSingleNode("@week").Value)
                    Catch ex As Exception
                        strParSDAPI.week = 0
                    End Try

                    xmlTeams = xmlItem(0).SelectNodes("competition")
                    strSDAPI.compeSDAPI = xmlTeams(0).SelectSingleNode("@name").Value

                    xmlTeams = Nothing
                    ' These are cleared before the stage readers run because their error paths
                    ' reset stage but not stage_id.
                    strParSDAPI.stage = ""
                    strParSDAPI.stage_id = ""
                    CogerFaseJornadaSegunDeporte(idDeporte, XmlNd2)
                    XmlNd2 = Nothing
                    'Buscar la ronda en el Dgv1
                    AnadirRondaDGV(Dgv1, strParSDAPI.stage)

                Next i
            End If
        Catch ex As Exception
            Enviarcorreo("", "Importer de Resultados : Error Cargando calendario de SDAPI", "CargarGrupoDePartidosSDAPI" & vbCrLf & szMensaje & ex.ToString, TIPO_MAIL_1)
        End Try

    End Function
    ''' <summary>
    ''' Adds stage as a one-cell row unless the first column already holds the same text, compared
    ''' through UCase, so "Group A" and "GROUP A" count as one name. The scan visits every row, so
    ''' its cost grows with the grid. An empty stage is added like any other name.
    ''' </summary>
    Public Sub AnadirRondaDGV(ByVal Dgv1 As DataGridView, ByVal stage As String)
        Dim bEncontrado As Boolean
        Dim RowGrid As DataGridViewRow
        Dim CellGrid As DataGridViewCell
        Dim j As Short

        bEncontrado = False
        For j = 0 To Dgv1.Rows.Count - 1
            If UCase(Dgv1.Item(0, j).Value) = UCase(stage) Then
                bEncontrado = True
            End If
        Next

        If bEncontrado = False Then
            RowGrid = New DataGridViewRow
            CellGrid = New DataGridViewTextBoxCell
            CellGrid.Value = stage
            RowGrid.Cells.Add(CellGrid)

            Dgv1.Rows.Add(RowGrid)
        End If
    End Sub
    ''' <summary>
    ''' Builds the same first-page URL as SacarRondasDeUnaCompeSDAPI for the given action type and
    ''' passes it to Process.Start, which opens it with the system's default handler, usually a
    ''' browser. Nothing is downloaded or saved here. The method still sets FechaHoy, resets the
    ''' SDAPI_* globals and creates the folder.
    ''' </summary>
    Public Sub VerXMlCompe1PaginaSDAPI(ByVal sport As String, ByVal idCompeSDAPI As String, ByVal iTipoAct As Short)

        Dim URLgc As String
        Dim URL As String
        Dim bError As Boolean
        Dim XmlNd As XmlNode
        Dim szFecha As String
        Dim szFechaYYYYMMDD As String
        Dim szDiscoLocal As String
        Dim szFic As String
        Dim szFec As String
        Dim szMtch As String
        Dim i As Short
        Dim xmlCompe As XmlNodeList
        Dim sTIpoAct As String


        If iTipoAct = 1 Then
            sTIpoAct = "Calendario"
        Else
            sTIpoAct = "Resultados"
        End If

        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFechaYYYYMMDD = szFecha

        FechaHoy = szFechaYYYYMMDD
        szFechaYYYYMMDD = szFechaYYYYMMDD & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


        szDiscoLocal = DiscoLocal

        szDiscoLocal = szDiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(szDiscoLocal) Then
            'create directory
            My.Computer.FileSystem.CreateDirectory(szDiscoLocal)

        End If
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""

        URLgc = Servidor_SDAPI & "/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"

        URLgc = Replace(URLgc, "USUARIO", Usuario_SDAPI)
        URLgc = Replace(URLgc, "SDAPI_IDCOMPETICION", idCompeSDAPI)
        URLgc = Replace(URLgc, "SPORT", sport)

        Dim bTerminado As Boolean
        Dim iPagina As Short

        bTerminado = False
        iPagina = 1
        SDAPI_PartidosNoCasados = ""

        URL = URLgc & "&_pgNm=" & Trim(iPagina)

        Select Case iTipoAct
            Case 1
                URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"
            Case 2
                URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=desc&status=played"
            Case Else
                URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"

        End Select


        Dim objP As New Process
        Dim sColor As String = URL

        Process.Start(sColor)

        XmlFileEv = Nothing

    End Sub
    ''' <summary>
    ''' Opens the feed URL for the sport with the default handler. Proveedor 100 builds the URL with
    ''' StatsCrearURLDescarga from strSTATS.idCompeSTATS and "leagues". Proveedor 101 and every
    ''' other value use the tournament calendar URL from LoadCompeticionesDeporte.
    ''' </summary>
    Public Sub SacarXmlDeDeporte(ByVal idDeporte As String)
        Dim URL As String
        Dim ob As Process
        Select Case Proveedor
            Case 101
                URL = Servidor_SDAPI & "/SPORT/tournamentcalendar/USUARIO?_rt=b"
                URL = Replace(URL, "USUARIO", Usuario_SDAPI)
                URL = Replace(URL, "SPORT", idDeporte)
            Case 100
                URL = StatsCrearURLDescarga(idDeporte, strSTATS.idCompeSTATS, "leagues", "")
            Case Else
                URL = Servidor_SDAPI & "/SPORT/tournamentcalendar/USUARIO?_rt=b"
                URL = Replace(URL, "USUARIO", Usuario_SDAPI)
                URL = Replace(URL, "SPORT", idDeporte)
        End Select

        ob = New Process
        Process.Start(URL)
    End Sub
    ''' <summary>
    ''' Same pattern as SDAPI_CargarDeportesSDAPI, but for idTipo 4, and the third ELista argument
    ''' is "".
    ''' </summary>
    Public Sub CargarDeportes(ByVal cb1 As ComboBox)

        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"

        sSQL = sSQL & " WHERE idTipo = 4"
        sSQL = sSQL & " ORDER BY nbConcepto"

        cb1.Items.Clear()

        rs.Open(sSQL, bdMySqlM)
        Do While Not rs.EOF

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, ""))
            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Loads the idTipo 35 list, the list that AnadirAConceptoRondaSDAPI adds round names to.
    ''' SDAPI_CargarFasesSDAPI runs the same query and fills the combo in the same way.
    ''' </summary>
    Public Sub CargarFasesSDAPI(ByVal cb1 As ComboBox)

        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"

        sSQL = sSQL & " WHERE idTipo = 35"
        sSQL = sSQL & " ORDER BY nbConcepto"

        cb1.Items.Clear()

        rs.Open(sSQL, bdMySqlM)
        Do While Not rs.EOF

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, Trim(rs.Fields("nbConcepto").Value)))
            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Lists active (idEstado = 0) competitions of the sport whose feed id is longer than 10
    ''' characters; shorter ids are skipped. The fourth column holds the rounds string from
    ''' Garbeto_Gsm, read with one query per row.
    ''' </summary>
    Public Sub CargarCompeticionesSDAPICasadas(ByVal dgv1 As DataGridView, ByVal idDeporte As Integer)
        Dim CellGrid As DataGridViewCell
        Dim RowGrid As DataGridViewRow

        Dim RegEf As Long
        Dim rs As Recordset

        Dim sSQL As String

        sSQL = "SELECT nbCompe, idCompe, idCompeSDAPI FROM Competiciones"
        sSQL = sSQL & " WHERE idDeporte = " & Trim(idDeporte)
        sSQL = sSQL & " AND idEstado = 0"
        sSQL = sSQL & " AND idCompeSDAPI <> ''"


        sSQL = sSQL & " ORDER BY nbCompe"

        'LimpiarDGV
        dgv1.Rows.Clear()

        rs = New Recordset
        rs.Open(sSQL, bdMySqlM)

        Dim idCompeSDAPI As String
        Do While rs.EOF = False
            idCompeSDAPI = Trim(rs.Fields("idCompeSDAPI").Value)
            ' The length is checked after Trim, so padding does not count; an id of exactly 10
            ' characters is skipped.
            If Len(idCompeSDAPI) > 10 Then
                'Meter cada componente del XML en un row

                RowGrid = New DataGridViewRow()
                CellGrid = New DataGridViewTextBoxCell
                CellGrid.Value = Trim(rs.Fields("idCompe").Value)
                RowGrid.Cells.Add(CellGrid)

                CellGrid = New DataGridViewTextBoxCell
                CellGrid.Value = Trim(rs.Fields("nbCompe").Value)
                RowGrid.Cells.Add(CellGrid)

                CellGrid = New DataGridViewTextBoxCell
                CellGrid.Value = Trim(rs.Fields("idCompeSDAPI").Value)
                RowGrid.Cells.Add(CellGrid)

                'Rondas casadas
                CellGrid = New DataGridViewTextBoxCell
                ' GetRondasCasadas opens its own recordset on bdMySqlM while rs is still open,
                ' which adds one query per listed competition.
                CellGrid.Value = GetRondasCasadas(rs.Fields("idCompe").Value)
                RowGrid.Cells.Add(CellGrid)

                'Los pintamos en el grid
                dgv1.Rows.Add(RowGrid)

            End If

            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing


    End Sub
    ''' <summary>
    ''' Returns the nbRoundGsm of the first Garbeto_Gsm row for the competition, or "" when there is
    ''' none.
    ''' </summary>
    Public Function GetRondasCasadas(ByVal idCompe As Integer) As String
        Dim sRondas As String
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        sRondas = ""

        ' The query has no ORDER BY, so when one idCompe has several rows, the database decides
        ' which row comes first.
        sSQL = "SELECT nbRoundGsm FROM Garbeto_Gsm WHERE idCompe = " & Trim(idCompe)
        rs = New Recordset

        rs.Open(sSQL, bdMySqlM)
        If rs.EOF = False Then
            sRondas = Trim(rs.Fields("nbRoundGsm").Value)
        End If
        rs.Close()
        rs = Nothing

        GetRondasCasadas = sRondas
    End Function
    ''' <summary>
    ''' Inserts or updates the Garbeto_Gsm link row. An existing row only gets its rounds replaced,
    ''' keeping its feed id and name. A new row gets zero or empty Gsm fields and an empty
    ''' stageSDAPI, which ObtenerIdStagesUnaCompe fills later.
    ''' </summary>
    Public Sub ActualizarCasamiento(ByVal idDeporte As Short, ByVal sidCompe As String, ByVal snbCompe As String, ByVal sidCompeSDAPI As String, ByVal sRondas As String)
        Dim rs As ADODB.Recordset
        Dim sSQL As String


        sSQL = "SELECT * FROM Garbeto_Gsm WHERE idCompe = '" & EscaparSQL(Trim(sidCompe)) & "'"
        rs = New ADODB.Recordset
        ' Cursor type 2 with lock type 3 (dynamic, optimistic) makes the recordset updatable, so
        ' the edit or insert below can be written with Update.
        rs.Open(sSQL, bdMySqlM, 2, 3)
        If rs.EOF = False Then
            With rs
                .Fields("nbRoundGsm").Value = sRondas
            End With

        Else
            rs.AddNew()
            ' Poner los campos clave
            rs.Fields("idCompe").Value = CInt(sidCompe)
            rs.Fields("idDeporte").Value = idDeporte
            rs.Fields("nbRoundGsm").Value = sRondas
            rs.Fields("idCompeGsm").Value = 0
            rs.Fields("idSeasonGsm").Value = 0
            rs.Fields("idRoundGsm").Value = 0
            rs.Fields("codFase").Value = 0
            rs.Fields("nbCompeGsm").Value = ""
            rs.Fields("nbSeasonGsm").Value = ""

            rs.Fields("idCompeSDAPI").Value = sidCompeSDAPI
            rs.Fields("stageSDAPI").Value = ""
            rs.Fields("nbCompeSDAPI").Value = snbCompe

        End If

        ' One Update commits both cases: the changed rounds of an existing row or the new row.
        rs.Update()

        rs.Close()
        rs = Nothing

    End Sub
    Public Sub SDAPI_CargarFasesSDAPI(ByVal cb1 As ComboBox)

        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"

        sSQL = sSQL & " WHERE idTipo = 35"
        sSQL = sSQL & " ORDER BY nbConcepto"

        cb1.Items.Clear()

        rs.Open(sSQL, bdMySqlM)
        Do While Not rs.EOF

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, Trim(rs.Fields("nbConcepto").Value)))
            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Adds nbRondaSDAPI to the idTipo 35 list when no row of that type has this name, as the
    ''' database compares names. The new idConcepto comes from GetIdConcepto(35), the current
    ''' maximum plus one. Every other column gets an empty string, 0 or -1. A name that already
    ''' exists is left unchanged.
    ''' </summary>
    Public Sub AnadirAConceptoRondaSDAPI(ByVal nbRondaSDAPI As String)
        Dim rs2 As Recordset
        Dim sSQL2 As String
        Dim RegEf As Integer
        Dim idConcepto As Integer


        sSQL2 = "SELECT * FROM Conceptos"
        sSQL2 = sSQL2 & " WHERE idTipo = 35"
        sSQL2 = sSQL2 & " AND nbConcepto = '" & EscaparSQL(nbRondaSDAPI) & "'"

        rs2 = New Recordset
        rs2.Open(sSQL2, bdMySqlM, 2, 3)
        If rs2.EOF Then

            idConcepto = GetIdConcepto(35)
            ' Añadir Nuevo 
            rs2.AddNew()
            rs2.Fields("idTipo").Value = 35
            rs2.Fields("nbConcepto").Value = nbRondaSDAPI
            rs2.Fields("idConcepto").Value = idConcepto

            'campos no clave
            rs2.Fields("abrConcepto").Value = ""
            rs2.Fields("WHERE_IN").Value = ""
            rs2.Fields("HistoricoRes").Value = ""
            rs2.Fields("nbConceptoING").Value = ""
            rs2.Fields("idConceptoElvitra").Value = -1
            rs2.Fields("abrConceptoElvitra").Value = ""
            rs2.Fields("descripcion").Value = ""
            rs2.Fields("idTipoParticipante").Value = 0
            rs2.Fields("nbConceptoGsm").Value = ""


            rs2.Update()

        End If
        rs2.Close()
        rs2 = Nothing

    End Sub
    ''' <summary>
    ''' Returns one more than the highest idConcepto of the type; for example, ids 1, 2 and 5 give
    ''' 6. MAX over no rows gives NULL, which IsDBNull catches, so an empty type starts at 1.
    ''' </summary>
    Public Function GetIdConcepto(ByVal idTipo As Short) As Integer
        Dim idConcepto As Integer
        Dim rs2 As Recordset
        Dim sSQL2 As String

        idConcepto = 0
        sSQL2 = "SELECT MAX(idConcepto) FROM Conceptos"
        sSQL2 = sSQL2 & " WHERE idTipo = " & Trim(idTipo)

        rs2 = New Recordset
        rs2.Open(sSQL2, bdMySqlM)
        If rs2.EOF = False Then
            If IsDBNull(rs2.Fields(0).Value) = False Then
                idConcepto = rs2.Fields(0).Value
            End If
        End If
        rs2.Close()
        rs2 = Nothing
        GetIdConcepto = idConcepto + 1

    End Function
    ''' <summary>
    ''' Mirrors SacarRondasDeUnaCompeSDAPI: the same paging, stop rules and file names. Each page
    ''' goes to SacarEquiposSDAPI, which collects teams instead of rounds.
    ''' </summary>
    Public Sub SacarEquiposDeUnaCompeSDAPI(ByVal Dgv1 As DataGridView, ByVal sport As String, ByVal idCompeSDAPI As String, ByVal iTipoAct As Short)

        Dim URLgc As String
        Dim URL As String
        Dim bError As Boolean
        Dim XmlNd As XmlNode
        Dim szFecha As String
        Dim szFechaYYYYMMDD As String
        Dim szDiscoLocal As String
        Dim szFic As String
        Dim szFec As String
        Dim szMtch As String
        Dim i As Short
        Dim xmlCompe As XmlNodeList
        Dim sTIpoAct As String


        If iTipoAct = 1 Then
            sTIpoAct = "Calendario"
        Else
            sTIpoAct = "Resultados"
        End If

        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFechaYYYYMMDD = szFecha

        FechaHoy = szFechaYYYYMMDD
        szFechaYYYYMMDD = szFechaYYYYMMDD & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


        szDiscoLocal = DiscoLocal

        szDiscoLocal = szDiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(szDiscoLocal) Then
            'create directory
            My.Computer.FileSystem.CreateDirectory(szDiscoLocal)

        End If
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""

        URLgc = Servidor_SDAPI & "/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"

        URLgc = Replace(URLgc, "USUARIO", Usuario_SDAPI)
        URLgc = Replace(URLgc, "SDAPI_IDCOMPETICION", idCompeSDAPI)
        URLgc = Replace(URLgc, "SPORT", sport)

        Dim bTerminado As Boolean
        Dim iPagina As Short

        bTerminado = False
        iPagina = 1
        SDAPI_PartidosNoCasados = ""

        'limpiar dgv1
        Dgv1.Rows.Clear()
        Do While bTerminado = False
            URL = URLgc & "&_pgNm=" & Trim(iPagina)
            Select Case iTipoAct
                Case 1
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"
                Case 2
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=desc&status=played"
                Case Else
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"

            End Select

            Try

                szFic = szDiscoLocal & "\" & "file_" & sTIpoAct & "_pgNm=" & Trim(iPagina) & "_" & szFechaYYYYMMDD & ".xml"

                XmlFileEv = New XmlDocument
                XmlFileEv.Load(URL)
                ' Guardamos el fichero XML, sin formatear en un fichero
                XmlFileEv.Save(szFic)

                XmlEvents = XmlFileEv.SelectNodes("matches/match")
                If XmlEvents.Count <> 0 Then
                    SacarEquiposSDAPI(Dgv1, XmlFileEv)
                Else
                    bTerminado = True
                End If

                XmlEvents = Nothing

                MoverArchivoDirectorioProcesadosPerform(sport, Trim(strSDAPI.compeSDAPI), sTIpoAct, szFic)


            Catch ex As Exception
                bTerminado = True
                WriteLogFutbol("Error, CargarCalendarioSDAPI, Err: " & ex.ToString)
            End Try
            iPagina = iPagina + 1
            If iTipoAct = 2 And iPagina > 2 Then
                bTerminado = True
            End If
            XmlFileEv = Nothing

        Loop


    End Sub
    Public Function SacarEquiposSDAPI(ByVal Dgv1 As DataGridView, ByVal XmlNd As XmlDocument) As Boolean
        Dim fError As Boolean
        Dim bError2 As Boolean
        Dim i As Short
        Dim j As Integer
        Dim nParti As Integer
        Try

            bError2 = False
            fError = False
            xmlPar = XmlNd.SelectNodes("matches/match")
            nParti = xmlPar.Count

            szMensaje = ""
            If nParti = 0 Then

            Else
                For i = 0 To xmlPar.Count - 1

                    ResetStrParSDAPI()
                    xmlItem = xmlPar(i).SelectNodes("matchInfo")
                    'Coger el idPartidoSDAPI
                    strParSDAPI.game_id = Trim(xmlItem(0).SelectSingleNode("@id").Value)

                    Try
                        strParSDAPI.week = Trim(xmlItem(0).SelectSingleNode("@week").Value)
                    Catch ex As Exception
                        strParSDAPI.week = 0
                    End Try

                    'Coger el idcompeticion
                    xmlTeams = xmlItem(0).SelectNodes("competition")
                    strSDAPI.compeSDAPI = xmlTeams(0).SelectSingleNode("@name").Value

                    xmlTeams = Nothing


                    'Añadir los equipos al Dgv1
                    xmlTeams = xmlItem(0).SelectNodes("contestants/contestant")
                    For j = 0 To xmlTeams.Count - 1
                        ' After Trim and UCase, " home " and "Home" both count as home. Any other
                        ' position, including an empty one, fills the away fields.
                        If UCase(Trim(xmlTeams(j).SelectSingleNode("@position").Value)) = "HOME" Then
                            Try
                                strParSDAPI.home_team_id = Trim(xmlTeams(j).SelectSingleNode("@id").Value)
                                strParSDAPI.home_team = Trim(xmlTeams(j).SelectSingleNode("@name").Value)
                            Catch ex As Exception
                            End Try
                        Else
                            Try
                                strParSDAPI.away_team_id = Trim(xmlTeams(j).SelectSingleNode("@id").Value)
                                strParSDAPI.away_team = Trim(xmlTeams(j).SelectSingleNode("@name").Value)
                            Catch ex As Exception
                            End Try

                        End If
                    Next

                    ' Both teams go to AnadirEquipoDGV for every match, so across many matches
                    ' each team name appears once in the grid.
                    AnadirEquipoDGV(Dgv1, strParSDAPI.home_team, strParSDAPI.home_team_id)
                    AnadirEquipoDGV(Dgv1, strParSDAPI.away_team, strParSDAPI.away_team_id)

                Next i

            End If

        Catch ex As Exception
            Enviarcorreo("", "Importer de Resultados : Error Cargando calendario de SDAPI", "CargarGrupoDePartidosSDAPI" & vbCrLf & szMensaje & ex.ToString, TIPO_MAIL_1)
        End Try

    End Function
    ''' <summary>
    ''' Adds a three-cell row (feed name, feed id, result of GetCodEqGs_SDAPI) unless the first
    ''' column already holds the name, compared through UCase. The id plays no part in the check, so
    ''' when two teams share a name, only the first id seen is kept. GetCodEqGs_SDAPI is called only
    ''' for new rows and receives three empty strings as its last arguments.
    ''' </summary>
    Public Sub AnadirEquipoDGV(ByVal Dgv1 As DataGridView, ByVal nbEquipo As String, ByVal idEquipoSDAPI As String)
        Dim bEncontrado As Boolean
        Dim RowGrid As DataGridViewRow
        Dim CellGrid As DataGridViewCell
        Dim j As Short

        bEncontrado = False
        For j = 0 To Dgv1.Rows.Count - 1
            If UCase(Dgv1.Item(0, j).Value) = UCase(nbEquipo) Then
                bEncontrado = True
            End If
        Next

        Dim codEquipoGsm As String
        Dim nbEquipoGsm As String
        Dim codDeporte As String
        If bEncontrado = False Then
            RowGrid = New DataGridViewRow
            CellGrid = New DataGridViewTextBoxCell
            CellGrid.Value = nbEquipo
            RowGrid.Cells.Add(CellGrid)

            CellGrid = New DataGridViewTextBoxCell
            CellGrid.Value = idEquipoSDAPI
            RowGrid.Cells.Add(CellGrid)

            CellGrid = New DataGridViewTextBoxCell
            nbEquipoGsm = ""
            codDeporte = ""
            codEquipoGsm = ""
            CellGrid.Value = GetCodEqGs_SDAPI(idEquipoSDAPI, nbEquipoGsm, codDeporte, codEquipoGsm)


            RowGrid.Cells.Add(CellGrid)

            'Los pintamos en el grid
            Dgv1.Rows.Add(RowGrid)
        End If
    End Sub
    ''' <summary>
    ''' Decides where the round name comes from. Ids 4, 104, 5 and 105 read the round element; every
    ''' other id, listed or not, reads the stage element. idDeporte here is the numeric sport id,
    ''' not the feed's sport path.
    ''' </summary>
    Public Sub CogerFaseJornadaSegunDeporte(ByVal idDeporte As Integer, ByVal xmlMatchInfo As XmlNode)
        Select Case idDeporte
            Case 1, 101, 3, 103, 16, 116, 50, 51 'Soccer, content football, baseball
                CogerFaseJornada_Item_Stage(xmlMatchInfo)

            Case 4, 104, 5, 105 'Basket
                CogerFaseJornada_Item_Round(xmlMatchInfo)
            Case Else
                CogerFaseJornada_Item_Stage(xmlMatchInfo)
        End Select

    End Sub
    Public Sub CogerFaseJornada_Item_Stage(ByVal xmlMatchInfo As XmlNode)
        Dim xmlTeams As XmlNodeList
        Try
            xmlTeams = xmlMatchInfo.SelectNodes("stage")
            strParSDAPI.stage = xmlTeams(0).InnerText
            strParSDAPI.stage_id = xmlTeams(0).SelectSingleNode("@id").Value
            Try
                strParSDAPI.nGrupos = xmlTeams(0).SelectSingleNode("@groups").Value

            Catch ex As Exception
                strParSDAPI.nGrupos = 0

            End Try

        Catch ex As Exception
            strParSDAPI.stage = ""
            strParSDAPI.nGrupos = 0
        End Try

        xmlTeams = Nothing
        Try


            xmlTeams = xmlMatchInfo.SelectNodes("series")
            strParSDAPI.series = Trim(xmlTeams(0).InnerText)

            xmlTeams = Nothing

        Catch ex As Exception
            strParSDAPI.series = ""
        End Try

    End Sub
    Public Sub CogerFaseJornada_Item_Round(ByVal xmlMatchInfo As XmlNode)
        strParSDAPI.nGrupos = -1    ' No coge las series 

        Dim xmlTeams As XmlNodeList
        Try
            xmlTeams = xmlMatchInfo.SelectNodes("round")
            strParSDAPI.stage = xmlTeams(0).InnerText
            strParSDAPI.stage_id = xmlTeams(0).SelectSingleNode("@id").Value
            If strParSDAPI.stage = "" Then
                Try
                    strParSDAPI.stage = xmlTeams(0).SelectSingleNode("@name").Value
                Catch ex As Exception
                    strParSDAPI.stage = ""
                End Try
            End If

            Try
                strParSDAPI.nGrupos = xmlTeams(0).SelectSingleNode("@groups").Value

            Catch ex As Exception
            End Try

        Catch ex As Exception
            strParSDAPI.stage = ""
        End Try

        xmlTeams = Nothing
        Try
            xmlTeams = xmlMatchInfo.SelectNodes("group")
            strParSDAPI.series = Trim(xmlTeams(0).InnerText)

            xmlTeams = Nothing

        Catch ex As Exception
            strParSDAPI.series = ""
        End Try
    End Sub
    ''' <summary>
    ''' A fixed list of two entries, both with 0 as the second argument; no database read is made.
    ''' </summary>
    Public Sub SDAPI_CargarUsuariosSDAPI(ByVal cb1 As ComboBox)
        cb1.Items.Clear()

        cb1.Items.Add(New ELista("Usuario Elvitra España", 0, "OUTLET_KEY_PLACEHOLDER_1"))
        cb1.Items.Add(New ELista("Usuario Prensa", 0, "OUTLET_KEY_PLACEHOLDER_2"))


    End Sub
    ''' <summary>
    ''' Sets Orden on matches of the given competition and phase whose home and away teams are both
    ''' among the two teams and whose Orden is still 0. With teams 7 and 9 this covers 7 v 9 and 9 v
    ''' 7 in every round of the phase. Rows are updated one at a time. Any error mails the
    ''' parameters and stops the loop.
    ''' </summary>
    Public Sub PonerOrdenEnFaseAPartidosDeUnEquipo(ByVal idCompe As Integer, ByVal idFase As Integer, ByVal idEquipo1 As Integer, idEquipo2 As Integer, ByVal Orden As Short)
        Dim rs As Recordset
        Dim sSQL As String

        Try
            sSQL = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompe)
            sSQL = sSQL & " AND CodFase = " & Trim(idFase)
            sSQL = sSQL & " AND (idLoc = " & Trim(idEquipo1) & " OR idLoc = " & Trim(idEquipo2) & ")"
            sSQL = sSQL & " AND (idVis = " & Trim(idEquipo1) & " OR idVis = " & Trim(idEquipo2) & ")"

            ' Only rows still at 0 change, so orders already set, whether by hand or by an earlier
            ' call, are kept.
            sSQL = sSQL & " AND Orden  = 0"

            rs = New Recordset
            rs.Open(sSQL, bdMySqlM, 2, 3)
            Do While rs.EOF = False
                rs.Fields("Orden").Value = Orden
                rs.Update()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            szMensaje = "idCompe = " & Trim(idCompe) & ", idFase = " & Trim(idFase)
            szMensaje = szMensaje & ", idEquipo1 = " & Trim(idEquipo1)
            szMensaje = szMensaje & ", idEquipo2 = " & Trim(idEquipo2)
            szMensaje = szMensaje & ", orden = " & Trim(Orden)

            Enviarcorreo("", "Importer de Resultados : Error asignando Orden", "PonerOrdenEnFaseAPartidosDeUnEquipo" & vbCrLf & szMensaje & vbCrLf & ex.ToString, TIPO_MAIL_1)

        End Try

    End Sub
    ''' <summary>
    ''' Orders the round-1 (Jornada 1) matches of a phase and copies each match's order to the other
    ''' meetings of the same pair. First it reads the highest Orden already used in round 1, or 0 if
    ''' there is none. Next it numbers the unordered round-1 matches after that value, by Fecha and
    ''' then Hora. Finally it calls PonerOrdenEnFaseAPartidosDeUnEquipo for every round-1 match, and
    ''' that method fills only rows still at 0.
    ''' </summary>
    Public Sub PonerOrdenEnFase(ByVal idCompe As Integer, ByVal idFase As Integer)
        Dim rs As Recordset
        Dim sSQL As String
        Dim Orden As Short

        Try

            Orden = 0

            sSQL = "SELECT MAX(Orden) FROM Calendario WHERE idCompe = " & Trim(idCompe)
            sSQL = sSQL & " AND CodFase = " & Trim(idFase) & " AND Jornada = 1"
            rs = New Recordset
            rs.Open(sSQL, bdMySqlM)
            If rs.EOF = False Then
                If IsDBNull(rs.Fields(0).Value) = False Then
                    Orden = rs.Fields(0).Value
                End If
            End If
            rs.Close()
            rs = Nothing

            sSQL = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompe)
            sSQL = sSQL & " AND CodFase = " & Trim(idFase) & " AND Jornada = 1 AND Orden = 0"
            sSQL = sSQL & " ORDER BY Fecha, Hora"


            rs = New Recordset
            rs.Open(sSQL, bdMySqlM, 2, 3)
            ' Example: if round 1 already has orders 1 and 2 and three matches at 0, those three
            ' get 3, 4 and 5 in date and time order. Running this again changes nothing in round
            ' 1, because no row there is left at 0.
            Do While rs.EOF = False
                Orden = Orden + 1
                rs.Fields("Orden").Value = Orden
                rs.Update()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            sSQL = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompe)
            sSQL = sSQL & " AND CodFase = " & Trim(idFase) & " AND Jornada = 1"
            sSQL = sSQL & " ORDER BY Orden"


            rs = New Recordset
            rs.Open(sSQL, bdMySqlM)
            Do While rs.EOF = False
                ' Rows come in Orden order, so a pair that meets twice in round 1 passes its lower
                ' order to its matches in other rounds. The first call fills them, and later calls
                ' find no rows at 0.
                PonerOrdenEnFaseAPartidosDeUnEquipo(idCompe, idFase, rs.Fields("idLoc").Value, rs.Fields("idVis").Value, rs.Fields("Orden").Value)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing


        Catch ex As Exception
            szMensaje = "idCompe = " & Trim(idCompe) & " idFase = " & Trim(idFase)

            Enviarcorreo("", "Importer de Resultados : Error asignando Orden", "PonerOrdenEnFase" & vbCrLf & szMensaje & vbCrLf & ex.ToString, TIPO_MAIL_1)
        End Try
    End Sub
    ''' <summary>
    ''' Lists local teams not yet linked to the provider: idEquipoSDAPI empty for provider 101 and
    ''' the default, idEquipoElvitra &lt;= 0 for 100. iSource = 1 takes the teams enrolled in each
    ''' competition with this feed id. Any other value takes all teams of the first such
    ''' competition's sport and division.
    ''' </summary>
    Public Sub SacarEquiposGarbeto(ByVal DGx As DataGridView, ByVal idCompeSDAPI As String, ByVal iSource As Integer)
        DGx.Rows.Clear()

        Dim RowGrid As DataGridViewRow
        Dim CellGrid As DataGridViewCell
        Dim rs2 As Recordset
        Dim sSQL2 As String

        Dim idDeporte As Integer
        Dim iDivisio As Integer

        ' sSQL2 is reused for the team queries. rs2 is already open on its rows, so overwriting
        ' the text does not affect it. With iSource 1, a team enrolled in two matching
        ' competitions appears twice.
        sSQL2 = "SELECT idDeporte,  idCompe, Division FROM Competiciones WHERE idCompeSDAPI = '" & EscaparSQL(Trim(idCompeSDAPI)) & "'"

        rs2 = New Recordset
        rs2.Open(sSQL2, bdMySqlM)
        Do While rs2.EOF = False

            If iSource = 1 Then
                Select Case Proveedor
                    Case 101
                        sSQL2 = "SELECT EQT.idEquipo, EQU.nbEquipo FROM EquiposTemporadas EQT, Equipos EQU WHERE idCompe = " & Trim(rs2.Fields("idCompe").Value) & " AND EQU.idEquipo = EQT.idEquipo AND idEquipoSDAPI=''"

                    Case 100
                        sSQL2 = "SELECT EQT.idEquipo, EQU.nbEquipo FROM EquiposTemporadas EQT, Equipos EQU WHERE idCompe = " & Trim(rs2.Fields("idCompe").Value) & " AND EQU.idEquipo = EQT.idEquipo AND idEquipoElvitra <= 0"

                    Case Else
                        sSQL2 = "SELECT EQT.idEquipo, EQU.nbEquipo FROM EquiposTemporadas EQT, Equipos EQU WHERE idCompe = " & Trim(rs2.Fields("idCompe").Value) & " AND EQU.idEquipo = EQT.idEquipo AND idEquipoSDAPI=''"

                End Select

                Dim rsEquipos As New Recordset

                rsEquipos.Open(sSQL2, bdMySqlM)
                Do While rsEquipos.EOF = False

                    RowGrid = New DataGridViewRow
                    'Meter el descriptor
                    CellGrid = New DataGridViewTextBoxCell
                    CellGrid.Value = Trim(rsEquipos.Fields("nbEquipo").Value)
                    RowGrid.Cells.Add(CellGrid)

                    'Meter el idEquipo
                    CellGrid = New DataGridViewTextBoxCell
                    CellGrid.Value = Trim(rsEquipos.Fields("idEquipo").Value)
                    RowGrid.Cells.Add(CellGrid)

                    DGx.Rows.Add(RowGrid)

                    rsEquipos.MoveNext()
                Loop
                rsEquipos.Close()
                rsEquipos = Nothing

            Else
                iDivisio = rs2.Fields("Division").Value
                idDeporte = rs2.Fields("idDeporte").Value
                Select Case Proveedor
                    Case 101
                        sSQL2 = "SELECT * FROM Equipos WHERE idDeporte = " & Trim(rs2.Fields("idDeporte").Value) & " AND Division = " & Trim(iDivisio) & " AND idEquipoSDAPI=''"
                    Case 100
                        sSQL2 = "SELECT * FROM Equipos WHERE idDeporte = " & Trim(rs2.Fields("idDeporte").Value) & " AND Division = " & Trim(iDivisio) & " AND idEquipoElvitra <=0"
                    Case Else
                        sSQL2 = "SELECT * FROM Equipos WHERE idDeporte = " & Trim(rs2.Fields("idDeporte").Value) & " AND Division = " & Trim(iDivisio) & " AND idEquipoSDAPI=''"
                End Select


                Dim rsEquipos As New Recordset

                rsEquipos.Open(sSQL2, bdMySqlM)
                Do While rsEquipos.EOF = False

                    RowGrid = New DataGridViewRow
                    'Meter el descriptor
                    CellGrid = New DataGridViewTextBoxCell
                    CellGrid.Value = Trim(rsEquipos.Fields("nbEquipo").Value)
                    RowGrid.Cells.Add(CellGrid)

                    'Meter el idEquipo
                    CellGrid = New DataGridViewTextBoxCell
                    CellGrid.Value = Trim(rsEquipos.Fields("idEquipo").Value)
                    RowGrid.Cells.Add(CellGrid)

                    DGx.Rows.Add(RowGrid)

                    rsEquipos.MoveNext()
                Loop
                rsEquipos.Close()
                rsEquipos = Nothing


                ' Only the first matching competition's sport and division are used; Exit Do skips
                ' the rest and goes straight to Close.
                Exit Do

            End If
            rs2.MoveNext()

        Loop
        rs2.Close()
        rs2 = Nothing

    End Sub
    ''' <summary>
    ''' Provider 100 stores the id trimmed in idEquipoElvitra. Other providers store it as given in
    ''' idEquipoSDAPI. Nothing changes when the team does not exist.
    ''' </summary>
    Public Sub ActualizarEquipos(ByVal idEquipo As Integer, ByVal idEquipoSDAPI As String)

        Dim rs As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT * FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySqlM, 2, 3)
        If rs.EOF = False Then
            Select Case Proveedor
                Case 101
                    rs.Fields("idEquipoSDAPI").Value = idEquipoSDAPI
                Case 100
                    rs.Fields("idEquipoElvitra").Value = Trim(idEquipoSDAPI)
                Case Else
                    rs.Fields("idEquipoSDAPI").Value = idEquipoSDAPI

            End Select
            rs.Update()
        End If
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Fills Garbeto_Gsm.stageSDAPI for one competition with the feed stage ids of its linked rounds,
    ''' joined with "#". Nothing is written when there is no Garbeto_Gsm row or its feed competition id
    ''' is empty.
    ''' </summary>
    Public Sub ObtenerIdStagesUnaCompe(ByVal idCompe As Integer)
        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Dim iTipoAct As Short
        Dim sIdCompeSDAPI As String
        Dim idDeporteGsm As Integer
        Dim idStage As String
        Dim aRounds() As String
        Dim i As Short
        Dim iPos As Short
        Dim sround As String
        Dim sStageSDAPI As String
        Dim sNbDeporteSDAPI As String


        sStageSDAPI = ""

        sSQL = "SELECT * FROM Garbeto_Gsm WHERE idCompe = " & Trim(idCompe)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySqlM, 2, 3)
        If rs.EOF = False Then
            sIdCompeSDAPI = rs.Fields("idCompeSDAPI").Value
            idDeporteGsm = rs.Fields("idDeporte").Value
            ' The stored sport is used in two ways: GetNbDeporteSDAPI turns it into the sport
            ' argument for GetStageID's URL, and idDeporteGsm keeps the number that
            ' CogerFaseJornadaSegunDeporte switches on.
            sNbDeporteSDAPI = GetNbDeporteSDAPI(rs.Fields("idDeporte").Value)

            If sIdCompeSDAPI = "" Then
                rs.Close()
                rs = Nothing
                Exit Sub
            End If

            Dim sStageRounds As String
            sStageRounds = rs.Fields("nbRoundGsm").Value

            ' nbRoundGsm holds "#"-separated entries of the form name=value. Only the text before
            ' the first "=" is used, and entries without "=" are skipped; "Regular
            ' Season=4#Playoffs=9" gives "Regular Season" and "Playoffs". Each name costs a full
            ' GetStageID download. Names with no stage found are dropped, so the result can have
            ' fewer entries than rounds.
            aRounds = Split(sStageRounds, "#")
            For i = 0 To UBound(aRounds)
                iPos = InStr(aRounds(i), "=")
                If iPos > 0 Then
                    sround = Mid(aRounds(i), 1, iPos - 1)
                    idStage = GetStageID(sNbDeporteSDAPI, sIdCompeSDAPI, sround, idDeporteGsm)

                    If idStage <> "" Then
                        If sStageSDAPI = "" Then
                            sStageSDAPI = idStage
                        Else
                            sStageSDAPI = sStageSDAPI & "#" & idStage
                        End If
                    End If
                End If
            Next

            ' If no stage is found, stageSDAPI is written as "", which replaces any earlier value.
            rs.Fields("stageSDAPI").Value = sStageSDAPI
            rs.Update()

        End If
        rs.Close()
        rs = Nothing


    End Sub
    ''' <summary>
    ''' Pages through the competition's fixtures in ascending order until GetStagIdOfRondaSDAPI
    ''' finds a match whose round or stage text equals roundSdapi, then returns that stage id. It
    ''' returns "" when an empty page or an error ends the search first. iTipoAct is fixed at 1, so
    ''' the two-page limit below never applies. Each page is saved with "calendario" in its file
    ''' name.
    ''' </summary>
    Public Function GetStageID(ByVal sport As String, ByVal idCompeSDAPI As String, ByVal roundSdapi As String, ByVal idDeporte As Integer) As String

        Dim URLgc As String
        Dim URL As String
        Dim bError As Boolean
        Dim XmlNd As XmlNode
        Dim szFecha As String
        Dim szFechaYYYYMMDD As String
        Dim szDiscoLocal As String
        Dim szFic As String
        Dim szFec As String
        Dim szMtch As String
        Dim i As Short
        Dim xmlCompe As XmlNodeList
        Dim iTipoAct As Integer
        Dim sid As String
        Dim sDir As String
        '1: Calendario, 2: Resultados (un solo dia hacia ATRAS)
        iTipoAct = 1

        sid = ""

        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        szFecha = szFecha + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFechaYYYYMMDD = szFecha

        FechaHoy = szFechaYYYYMMDD
        szFechaYYYYMMDD = szFechaYYYYMMDD & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        szFechaYYYYMMDD = szFechaYYYYMMDD & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


        szDiscoLocal = DiscoLocal

        szDiscoLocal = szDiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(szDiscoLocal) Then
            'create directory
            My.Computer.FileSystem.CreateDirectory(szDiscoLocal)

        End If
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""

        URLgc = Servidor_SDAPI & "/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"

        URLgc = Replace(URLgc, "USUARIO", Usuario_SDAPI)
        URLgc = Replace(URLgc, "SDAPI_IDCOMPETICION", idCompeSDAPI)
        URLgc = Replace(URLgc, "SPORT", sport)

        Dim bTerminado As Boolean
        Dim iPagina As Short

        bTerminado = False
        iPagina = 1
        SDAPI_PartidosNoCasados = ""
        sDir = "calendario"
        Do While bTerminado = False
            URL = URLgc & "&_pgNm=" & Trim(iPagina)

            Select Case iTipoAct
                Case 1
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"
                Case 2
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=desc&status=played"
                Case Else
                    URL = URLgc & "&_pgNm=" & Trim(iPagina) & "&_ordSrt=asc"

            End Select

            Try

                szFic = szDiscoLocal & "\" & "file_" & sDir & "_pgNm=" & Trim(iPagina) & "_" & szFechaYYYYMMDD & ".xml"

                XmlFileEv = New XmlDocument
                XmlFileEv.Load(URL)
                ' Guardamos el fichero XML, sin formatear en un fichero
                XmlFileEv.Save(szFic)

                XmlEvents = XmlFileEv.SelectNodes("matches/match")
                If XmlEvents.Count <> 0 Then
                    sid = GetStagIdOfRondaSDAPI(idDeporte, roundSdapi, XmlFileEv)
                Else
                    bTerminado = True
                End If

                XmlEvents = Nothing

                MoverArchivoDirectorioProcesadosPerform(sport, Trim(strSDAPI.compeSDAPI), sDir, szFic)
                ' Every non-empty page overwrites sid, so only a hit stops the loop. A page
                ' without the round leaves sid as "", and the next page is fetched.
                If sid <> "" Then
                    bTerminado = True
                End If


            Catch ex As Exception
                bTerminado = True
                WriteLogFutbol("Error, CargarCalendarioSDAPI, Err: " & ex.ToString)
            End Try
            iPagina = iPagina + 1
            If iTipoAct = 2 And iPagina > 2 Then
                bTerminado = True
            End If
            XmlFileEv = Nothing

        Loop
        GetStageID = sid

    End Function
    Public Function GetStagIdOfRondaSDAPI(ByVal idDeporte As Integer, ByVal nbStage As String, ByVal XmlNd As XmlDocument) As String
        Dim XmlNd2 As XmlNode
        Dim fError As Boolean
        Dim bError2 As Boolean
        Dim i As Short
        Dim nParti As Integer
        Dim sid As String

        sid = ""
        Try

            bError2 = False
            fError = False
            xmlPar = XmlNd.SelectNodes("matches/match")
            nParti = xmlPar.Count

            szMensaje = ""
            If nParti = 0 Then
                'sin partidos.
            Else
                For i = 0 To xmlPar.Count - 1

                    ResetStrParSDAPI()
                    xmlItem = xmlPar(i).SelectNodes("matchInfo")
                    'Coger el idPartidoSDAPI
                    XmlNd2 = xmlPar(i).SelectSingleNode("matchInfo")
                    strParSDAPI.game_id = Trim(xmlItem(0).SelectSingleNode("@id").Value)

                    xmlTeams = xmlItem(0).SelectNodes("competition")
                    strSDAPI.compeSDAPI = xmlTeams(0).SelectSingleNode("@name").Value

                    xmlTeams = Nothing
                    strParSDAPI.stage = ""
                    strParSDAPI.stage_id = ""
                    CogerFaseJornadaSegunDeporte(idDeporte, XmlNd2)
                    XmlNd2 = Nothing
                    If strParSDAPI.stage = nbStage Then
                        sid = strParSDAPI.stage_id
                        Exit For
                    End If

                Next i
            End If
        Catch ex As Exception
            Enviarcorreo("", "Importer de Resultados : Error Cargando calendario de SDAPI", " GetStagIdOfRondaSDAPI" & vbCrLf & szMensaje & ex.ToString, TIPO_MAIL_1)
        End Try
        GetStagIdOfRondaSDAPI = sid
    End Function
    ' 8-4-19
    Public Function GetCompeStages(ByVal idCompe As Integer) As String
        Dim sStage As String
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim saux As String

        sStage = ""
        ' Returns "" when the competition has no Garbeto_Gsm row, or when the stored value contains a
        ' space.
        sSQL = "SELECT stageSDAPI FROM Garbeto_Gsm WHERE idCompe = " & Trim(idCompe)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySqlM)
        If rs.EOF = False Then
            saux = Trim(rs.Fields("stageSDAPI").Value)
            If InStr(saux, " ") = 0 Then
                sStage = Trim(rs.Fields("stageSDAPI").Value)
            End If
        End If
        rs.Close()
        rs = Nothing
        GetCompeStages = sStage
    End Function
    '8-4-19
    Public Sub GetStagesCompe()
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        sSQL = "SELECT idCompe FROM Competiciones WHERE idEstado = 0 AND opcResultados = 5"

        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySqlM)

        Do While rs.EOF = False
            ObtenerIdStagesUnaCompe(rs.Fields("idCompe").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
End Module

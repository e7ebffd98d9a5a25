' Downloads football data feeds over HTTP and stores them under DiscoBase\Drasara\sdapi, with one
' folder per competition. SDAPI_Configuracion must run first because it sets Usuario_SDAPI, which
' every URL builder writes into the template constants. Competitions come from the MySQL
' Competiciones table over ODBC. Their paged match feed is then either saved to disk page by page
' or parsed into a checked list of finished matches, and those match ids drive the per-match
' download. The routines share the module-level XmlFileEv document, so their calls must not
' overlap.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.Sql
Imports System.Data.Odbc


Module Mdl_Bajar_Sdapi

    ''' <summary>
    ''' Holds the page or match feed currently being loaded and is set back to Nothing after each
    ''' page.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Match nodes of the current page; the paging loops only read their count.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    ''' <summary>
    ''' Match nodes walked by CargarGrupoDePartidosSDAPIEnLista for the document it is given.
    ''' </summary>
    Dim xmlPar As XmlNodeList
    ''' <summary>
    ''' The liveData/matchDetails nodes of the match being read, whose first node carries the
    ''' status.
    ''' </summary>
    Dim xmlItem As XmlNodeList
    Dim xmlTeams As XmlNodeList
    Dim xmlTeam As XmlNodeList
    Dim xmlcountry As XmlNodeList

    'Estadísticas Direco
    Public Const URL_SDAPI As String = "http://api.performfeeds.com/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"

    ''' <summary>
    ''' Standings template that takes the same SPORT, USUARIO and SDAPI_IDCOMPETICION tokens as
    ''' URL_SDAPI.
    ''' </summary>
    Public Const URL_SDAPI_CLF As String = "http://api.performfeeds.com/SPORT/standings/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml"

    'Momentum
    Public Const URL_SDAPI_MOMENTUN As String = "https://api.performfeeds.com/soccerdata/predictions/momentum/USUARIO/SDAPI_MATCH_ID?_rt=b&_fmt=FFF"

    'Archivos de partido
    Public Const URL_SDAPI_PARTIDO As String = "https://api.performfeeds.com/soccerdata/FEED/USUARIO/SDAPI_MATCH_ID?_rt=b&_fmt=FFF"

    'Usuario
    Public Const USER_SDAPI As String = "SDAPI_USER_PLACEHOLDER"


    Public Const USER_SDAPI_AS As String = "SDAPI_USER_AS_PLACEHOLDER"
    ''' <summary>
    ''' Replaces the USUARIO token in every URL and stays unset until SDAPI_Configuracion assigns
    ''' it.
    ''' </summary>
    Public Usuario_SDAPI As String

    ''' <summary>
    ''' Item numbers 1 to 3 match the iTipoArch values that CargarTipoArchivosSDAPI accepts.
    ''' </summary>
    Public Sub CargarTiposArchivoSDAPI(ByVal cbT As System.Windows.Forms.ComboBox)

        cbT.Items.Clear()
        cbT.Items.Add(New ELista("Feeds de competición", 1, ""))
        cbT.Items.Add(New ELista("Feeds de partido", 2, ""))
        cbT.Items.Add(New ELista("Feeds de equipo", 3, ""))
    End Sub
    ''' <summary>
    ''' Fills Lst with the competitions that have a feed code, sorted by name.
    ''' </summary>
    Public Sub ListaCompeticionesSDAPI(ByVal Lst As ListBox)

        Dim sql As String
        Dim sNombre As String
        Dim sGrupo As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim dtRow() As DataRow
        Dim iRc As Integer
        Dim iReg As Integer

        ' Rows with a NULL idCompeSDAPI are excluded as well, because a comparison with NULL is
        ' never true in SQL.
        sql = "SELECT idCompe, idCompeSDAPI, nbCompe FROM Competiciones WHERE " & _
              " (idDeporte = 1 or idDeporte = 101 Or idDeporte = 16)" & _
              " AND " & _
              " idDirectosElvitra > 0 AND idEstado = 0 " & _
              " AND idCompeSDAPI <> '' ORDER BY nbCompe"

        Dim idCompe As String
        Dim idCompeSDAPI As String
        Dim sCompe As String
        Dim dta As OdbcDataAdapter
        dt = New DataTable

        Try
            dta = New OdbcDataAdapter(sql, odbcMysql)
            dta.Fill(dt)
            dta.Dispose()

        Catch ex As Exception
            ' On a query error the method returns before clearing Lst, so the previous items stay
            ' visible.
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString, 1)
            Exit Sub
        End Try

        Lst.Items.Clear()

        With dt
            For iReg = 0 To .Rows.Count - 1
                ' Pads the id to five digits, so an idCompe of 42 is shown as "00042 - " followed
                ' by the trimmed name.
                idCompe = String.Format("{0:00000}", .Rows(iReg).Item("idCompe"))
                sCompe = idCompe & " - "
                sCompe = sCompe & Trim(.Rows(iReg).Item("nbCompe"))

                idCompeSDAPI = .Rows(iReg).Item("idCompeSDAPI")

                ' Each item keeps both the local numeric id and the feed competition code, so
                ' callers need no second lookup.
                Lst.Items.Add(New ELista(sCompe, .Rows(iReg).Item("idCompe"), idCompeSDAPI))

            Next
        End With

        dt = Nothing

    End Sub
    ''' <summary>
    ''' Lists the downloadable feeds for a family from CargarTiposArchivoSDAPI.
    ''' </summary>
    Public Sub CargarTipoArchivosSDAPI(ByVal Lst As System.Windows.Forms.CheckedListBox, ByVal iTipoArch As Int16)
        Lst.Items.Clear()

        Select Case iTipoArch
            Case 1
                Lst.Items.Add(New ELista("MA1-Fixtures", 0, "MA1"))
            Case 2
                Lst.Items.Add(New ELista("MA27-Momentum", 0, "predictions/momentum"))

            ' Family 3 adds nothing, which leaves the list empty.
            Case 3

        End Select

    End Sub
    ''' <summary>
    ''' The value "0" means all dates and "1" means the user picks one date.
    ''' </summary>
    Public Sub CargarFasesSDAPI(ByVal cbf As System.Windows.Forms.ComboBox)

        cbf.Items.Clear()
        cbf.Items.Add(New ELista("Todas", 0, "0"))
        cbf.Items.Add(New ELista("Elegir fecha", 1, "1"))

    End Sub
    ''' <summary>
    ''' Saves each page of a competition's match feed as file_&lt;name&gt;_pgNm_&lt;n&gt;.xml in the
    ''' competition folder and parses nothing.
    ''' </summary>
    Public Sub CargarCalendarioSDAPI(ByVal sport As String, ByVal sidCompeSdapi As String, ByVal nbCompe As String)
        Dim urlHtml As String
        Dim urlRss As String
        Dim DirecDestino As String
        Dim fechahora As String
        Dim fichero As String
        Dim FicheroDestino As String

        ' FechaHoy receives only the eight-digit year, month and day part.
        fechahora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = fechahora
        fechahora = fechahora & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        DirecDestino = DiscoBase + "\Drasara\sdapi"
        If Not My.Computer.FileSystem.DirectoryExists(DirecDestino) Then
            My.Computer.FileSystem.CreateDirectory(DirecDestino)
        End If
        ' Spaces, dots and commas become underscores, so "Copa del Rey" gives the folder
        ' Copa_del_Rey.
        fichero = nbCompe
        fichero = Replace(fichero, " ", "_")
        fichero = Replace(fichero, ".", "_")
        fichero = Replace(fichero, ",", "_")

        DirecDestino = DiscoBase + "\Drasara\sdapi\" & fichero
        If Not My.Computer.FileSystem.DirectoryExists(DirecDestino) Then
            My.Computer.FileSystem.CreateDirectory(DirecDestino)
        End If

        ' Tokens are replaced in order. Each value is taken as given, so a value that itself
        ' contains a later token would be rewritten too.
        urlRss = URL_SDAPI
        urlRss = Replace(urlRss, "USUARIO", Usuario_SDAPI)
        urlRss = Replace(urlRss, "SDAPI_IDCOMPETICION", sidCompeSdapi)
        urlRss = Replace(urlRss, "SPORT", sport)

        Dim foundit As Boolean = False
        Dim pgNm As Int16 = 1

        ' Pages are requested from 1 upward until one fails to load, holds no matches/match nodes,
        ' or throws. If pages 1 and 2 hold matches and page 3 is empty, three files are written
        ' and the loop ends.
        Do While foundit = False

            urlHtml = urlRss & "&_pgNm=" & Trim(pgNm)

            Try

                FicheroDestino = DirecDestino & "\" & "file_" & fichero & "_" & "pgNm_" & Trim(pgNm) & ".xml"

                XmlFileEv = New XmlDocument
                ' With no resolver, external DTDs and entities named in the response are not
                ' fetched.
                XmlFileEv.XmlResolver = Nothing

                Try
                    XmlFileEv.Load(urlHtml)
                Catch ex As Exception
                    foundit = True
                End Try

                If foundit = False Then

                    ' Saving comes before the count check, so the final empty page is written too,
                    ' while a page that failed to load is not.
                    XmlFileEv.Save(FicheroDestino)

                    XmlEvents = XmlFileEv.SelectNodes("matches/match")

                    If XmlEvents.Count = 0 Then
                        foundit = True
                    End If

                    XmlEvents = Nothing

                End If

            Catch ex As Exception
                foundit = True
            End Try

            pgNm = pgNm + 1
            XmlFileEv = Nothing

        Loop

    End Sub
    ''' <summary>
    ''' Starts with the built-in user and replaces it with the USER attribute of the first
    ''' Configuracion/SDAPI node in the local config file. It returns an empty string on every path.
    ''' </summary>
    Public Function SDAPI_Configuracion() As String

        Dim sError As String
        Dim XMLPath As String
        Dim xmlFile As XmlDocument
        Dim xmlMatches As XmlNodeList
        Dim iRc As Int16
        Dim idCompeElvitra As String
        Dim idElvitraF40 As String

        Usuario_SDAPI = USER_SDAPI

        sError = ""

        xmlFile = New XmlDocument
        xmlFile.XmlResolver = Nothing
        Try
            xmlFile.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            ' If the file is missing or unreadable, the built-in user stays in effect after the
            ' message.
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Return sError
        End Try

        Try
            xmlMatches = xmlFile.SelectNodes("Configuracion/SDAPI")
            If xmlMatches.Count > 0 Then
                ' A node without the USER attribute makes Value throw, and the catch below
                ' restores the built-in user.
                Usuario_SDAPI = Trim(xmlMatches.Item(0).SelectSingleNode("@USER").Value)
            End If

            xmlMatches = Nothing
            xmlFile = Nothing
        Catch ex As Exception
            Usuario_SDAPI = USER_SDAPI
        End Try

        Return sError
    End Function
    ''' <summary>
    ''' Adds to lst1 the matches in XmlNd that are finished. Each item shows "date - description"
    ''' and has the match id as its code. When sFecha is not empty, it also keeps only matches on
    ''' that date.
    ''' </summary>
    Public Sub CargarGrupoDePartidosSDAPIEnLista(ByVal lst1 As System.Windows.Forms.CheckedListBox, ByVal XmlNd As System.Xml.XmlDocument, ByVal sFecha As String)

        Dim Xmlf As System.Xml.XmlNode
        Dim sResultados As String
        Dim gameName As String
        Dim fecha As String

        Dim urlHtml As String
        Dim iC As Int16
        Dim xmlMatch As XmlNodeList
        Dim sgameid As String


        Try
            xmlPar = XmlNd.SelectNodes("matches/match")
            If xmlPar.Count = 0 Then
                Exit Sub
            End If

            For iC = 0 To xmlPar.Count - 1

                Try

                    Xmlf = xmlPar.Item(iC).SelectSingleNode("matchInfo")

                    sgameid = Trim(Xmlf.SelectSingleNode("@id").Value)
                    fecha = Trim(Xmlf.SelectSingleNode("@date").Value)
                    ' Removing Z lets the date compare equal to an sFecha written without it.
                    fecha = Replace(fecha, "Z", "")

                    Try
                        gameName = Trim(Xmlf.SelectSingleNode("description").InnerText)
                    Catch ex As Exception
                        gameName = ""
                    End Try

                    Try

                        xmlItem = xmlPar.Item(iC).SelectNodes("liveData/matchDetails")

                        ' UCase makes the status check case-insensitive. Only PLAYED and AWARDED
                        ' are listed; fixtures, cancelled, postponed, suspended and unknown
                        ' statuses are skipped.
                        Select Case UCase(Trim(xmlItem.Item(0).SelectSingleNode("@matchStatus").Value))
                            Case "PLAYED", "AWARDED"
                                If sFecha = "" Or sFecha = fecha Then
                                    lst1.Items.Add(New ELista(fecha & " - " + gameName, 0, sgameid))
                                End If

                            Case "FIXTURE", "CANCELLED", "POSTPONED", "SUSPENDED"

                            Case Else
                        End Select

                    Catch ex As Exception
                        ' A match without matchDetails shows a message and the loop moves on. A
                        ' missing matchInfo, id or date is skipped silently by the outer catch.
                        MsgBox(ex.ToString)
                    End Try

                    Xmlf = Nothing
                    xmlItem = Nothing
                Catch ex As Exception
                End Try
            Next


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Uses the same paging and stop rules as CargarCalendarioSDAPI, but passes each non-empty page
    ''' to CargarGrupoDePartidosSDAPIEnLista instead of saving it.
    ''' </summary>
    Public Sub DesCargarPartidosEnLista(ByVal lst1 As System.Windows.Forms.CheckedListBox, ByVal sport As String, ByVal sidCompeSdapi As String, ByVal nbCompe As String, ByVal sFecha As String)
        Dim urlHtml As String
        Dim urlRss As String
        Dim DirecDestino As String
        Dim fechahora As String
        Dim fichero As String
        Dim FicheroDestino As String

        fechahora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = fechahora
        fechahora = fechahora & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        DirecDestino = DiscoBase + "\Drasara\sdapi"
        If Not My.Computer.FileSystem.DirectoryExists(DirecDestino) Then
            My.Computer.FileSystem.CreateDirectory(DirecDestino)
        End If
        fichero = nbCompe
        fichero = Replace(fichero, " ", "_")
        fichero = Replace(fichero, ".", "_")
        fichero = Replace(fichero, ",", "_")

        DirecDestino = DiscoBase + "\Drasara\sdapi\" & fichero
        If Not My.Computer.FileSystem.DirectoryExists(DirecDestino) Then
            My.Computer.FileSystem.CreateDirectory(DirecDestino)
        End If

        urlRss = URL_SDAPI
        urlRss = Replace(urlRss, "USUARIO", Usuario_SDAPI)
        urlRss = Replace(urlRss, "SDAPI_IDCOMPETICION", sidCompeSdapi)
        urlRss = Replace(urlRss, "SPORT", sport)

        Dim foundit As Boolean = False
        Dim pgNm As Int16 = 1

        ' lst1 is cleared once before paging, so matches from every page build up in one list.
        lst1.Items.Clear()

        Do While foundit = False

            urlHtml = urlRss & "&_pgNm=" & Trim(pgNm)

            Try

                FicheroDestino = DirecDestino & "\" & "file_" & fichero & "_" & "pgNm_" & Trim(pgNm) & ".xml"

                XmlFileEv = New XmlDocument
                XmlFileEv.XmlResolver = Nothing

                Try
                    XmlFileEv.Load(urlHtml)
                Catch ex As Exception
                    foundit = True
                End Try

                If foundit = False Then

                    XmlEvents = XmlFileEv.SelectNodes("matches/match")


                    If XmlEvents.Count <> 0 Then
                        ' The parser reads the whole document again, and sFecha passes through
                        ' unchanged.
                        Call CargarGrupoDePartidosSDAPIEnLista(lst1, XmlFileEv, sFecha)
                    Else
                        foundit = True
                    End If

                    XmlEvents = Nothing

                End If

            Catch ex As Exception
                foundit = True
            End Try

            pgNm = pgNm + 1
            XmlFileEv = Nothing

        Loop


    End Sub
    ''' <summary>
    ''' Fetches one match feed twice, as XML and as JSON, into the xml and json subfolders of the
    ''' competition folder. Files are named after nbPartido exactly as given.
    ''' </summary>
    Public Sub BajarArchivoTipoPartidoSdapi(ByVal sport As String, ByVal sGameid As String, ByVal feedtype As String, ByVal nbCompe As String, ByVal nbPartido As String)
        Dim urlHtml As String
        Dim urlRss As String
        Dim idDirecDestino As String
        Dim fechahora As String
        Dim fichero As String
        Dim FicheroDestino As String

        fichero = nbCompe
        fichero = Replace(fichero, " ", "_")
        fichero = Replace(fichero, ".", "_")
        fichero = Replace(fichero, ",", "_")

        idDirecDestino = DiscoBase + "\Drasara\sdapi\" & fichero
        If Not My.Computer.FileSystem.DirectoryExists(idDirecDestino) Then
            My.Computer.FileSystem.CreateDirectory(idDirecDestino)
        End If


        If Not My.Computer.FileSystem.DirectoryExists(idDirecDestino & "\json") Then
            My.Computer.FileSystem.CreateDirectory(idDirecDestino & "\json")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(idDirecDestino & "\xml") Then
            My.Computer.FileSystem.CreateDirectory(idDirecDestino & "\xml")
        End If

        fichero = Replace(nbPartido, " ", "")
        fichero = Replace(nbPartido, ".", "")
        fichero = Replace(nbPartido, ",", "")

        urlRss = URL_SDAPI_PARTIDO
        urlRss = Replace(urlRss, "USUARIO", Usuario_SDAPI)
        urlRss = Replace(urlRss, "SDAPI_MATCH_ID", sGameid)
        urlRss = Replace(urlRss, "SPORT", sport)
        urlRss = Replace(urlRss, "FEED", feedtype)
        ' The FFF token picks the response format, and this first request asks for XML.
        urlRss = Replace(urlRss, "FFF", "xml")

        FicheroDestino = idDirecDestino & "\xml\" & nbPartido & ".xml"
        XmlFileEv = New XmlDocument
        XmlFileEv.XmlResolver = Nothing

        ' A failed load is logged and leaves the document empty. Any error from the following
        ' Save is logged too.
        Try
            XmlFileEv.Load(urlRss)
        Catch ex As Exception
            WriteLog(", SDAPI xml load " & FicheroDestino & ". Err: " & ex.ToString, 1)
        End Try

        Try
            XmlFileEv.Save(FicheroDestino)
        Catch ex As Exception
            WriteLog(", SDAPI xml save " & FicheroDestino & ". Err: " & ex.ToString, 1)
        End Try

        XmlEvents = Nothing


        ' Rebuilds the URL from the template, changing only the format to json.
        urlRss = URL_SDAPI_PARTIDO
        urlRss = Replace(urlRss, "USUARIO", Usuario_SDAPI)
        urlRss = Replace(urlRss, "SDAPI_MATCH_ID", sGameid)
        urlRss = Replace(urlRss, "SPORT", sport)
        urlRss = Replace(urlRss, "FEED", feedtype)
        urlRss = Replace(urlRss, "FFF", "json")

        FicheroDestino = idDirecDestino & "\json\" & nbPartido & ".json"

        Try
            ' The download has no credentials and no progress dialog, gives up after 30000 ms and
            ' overwrites an existing file.
            My.Computer.Network.DownloadFile(urlRss, FicheroDestino, "", "", False, 30000, True)
        Catch ex As Exception
            WriteLog(", SDAPI json download " & FicheroDestino & ". Err: " & ex.ToString, 1)
        End Try

    End Sub

End Module

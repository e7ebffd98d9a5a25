' Downloads tennis feeds in three tiers and saves each one as XML under DiscoLocal plus the Tenis
' folder. DescargarResultadosTenis fetches the season's tournament list. ProcesarTorneos picks
' tournaments whose date window contains today's GMT date and fetches each competition's calendar.
' ProcesarCalendarioTorneo then downloads the matches starting near today. Feed addresses come
' from strOMO settings with their placeholder tokens replaced. The three Bajar routines share the
' module-level XmlFileEv, so they rely on being called one at a time, and failures are logged
' through FuncionesComunes.WriteLog rather than raised.
Imports System.Xml

Module Mdl_OMO_Tenis
    ''' <summary>
    ''' Address templates in the token form the Replace calls below expect: each token is matched
    ''' together with its leading '=', so a template must keep the 'name=TOKEN' shape.
    ''' </summary>
    Public Const ElvitraURLCompeticion As String = "http://omo.akamai.elvitra.net/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    Public Const ElvitraURLPartidoTenis As String = "http://omo.akamai.elvitra.net/?game_id=GGG&user=ELVITRA_USER&psw=ELVITRA_PASSWORD&feed_type=TT"

    ''' <summary>
    ''' Local name templates: season 2024 gives torneos-2024.xml, competition 57 gives
    ''' calendario-57.xml, and match 812 gives tenis_partido_812.Xml.
    ''' </summary>
    Public Const TAB1_NAME As String = "torneos_SSSS.xml"
    Public Const TAB2_NAME As String = "calendario_TTT.xml"
    Public Const TAB7_NAME As String = "tenis_partido_GGGG.Xml"

    ''' <summary>
    ''' Relative to DiscoLocal, and created on demand by each download routine.
    ''' </summary>
    Public Const DIRECTORIO_TENIS As String = "\Drasara\Tenis"

    ''' <summary>
    ''' Module-wide documents reused by successive calls; XmlFileEv holds each download between Load
    ''' and Save and is reset to Nothing only after a successful save.
    ''' </summary>
    Dim XmlFileEv As XmlDocument = Nothing
    Dim XmlFileTor As XmlDocument = Nothing
    Dim XmlFilePar As XmlDocument = Nothing
    Dim XmlSeason As XmlDocument = Nothing

    Dim XmlEvents As XmlNodeList = Nothing
    Dim XmlJug As XmlNodeList = Nothing
    Dim XmlData As XmlNodeList = Nothing
    Dim xmlPar As XmlNodeList = Nothing
    Dim xmlItem As XmlNodeList = Nothing


    ''' <summary>
    ''' Takes the season from the local clock's year, downloads that season's tournament list and
    ''' processes it, stopping after a log entry if the list could not be downloaded.
    ''' </summary>
    Public Sub DescargarResultadosTenis()

        Dim idTemporada As Integer = My.Computer.Clock.LocalTime.Year
        Dim sFchUltimaCarga As String
        Dim sFileTorneos As String
        Dim sErr As String


        FuncionesComunes.WriteLog("Tenis: Inicio descarga de archivos, temporada: " + Trim(idTemporada))

        'Bajar El archivo de Calendario (las carrera de una temporada)
        sFileTorneos = BajarCalendarioTemporada(idTemporada)


        ' An empty path means only that the download itself failed. A failed Save still returns
        ' the path, and the Load in ProcesarTorneos then logs the error.
        If sFileTorneos = "" Then
            sErr = "DescargarResultadosTenis, Error grave no puede bajar ni salvar el fichero de torneos de la Temporada " + Trim(idTemporada)
            FuncionesComunes.WriteLog("Error, DescargarResultadosTenis, Err: " + sErr)
            Exit Sub
        End If

        'Parsear el archivo de torneos
        Call ProcesarTorneos(sFileTorneos, idTemporada)


        ' In December the same season file is processed again with the next season id, so the
        ' competition ids it lists are also requested for the following season. The month comes
        ' from GMT, while the year came from local time.
        If My.Computer.Clock.GmtTime.Month = 12 Then
            Call ProcesarTorneos(sFileTorneos, idTemporada + 1)
        End If


    End Sub


    ''' <summary>
    ''' Loads the saved season file and, for each tournament whose window contains today's GMT date,
    ''' downloads and processes the calendar of each of its competitions.
    ''' </summary>
    Sub ProcesarTorneos(ByVal sFileTorneos As String, ByVal idTemporada As Integer)

        Dim idTor As Integer
        Dim idMes As Integer


        Dim sFecha As String, sFchDesdeFiltro As String, sFchHastaFiltro As String
        Dim iN1, iN2, iN3 As Integer
        Dim sElvitra As String
        Dim iPoD, iAno, iMes, iDia As Integer


        Dim iFchIni As Integer, iFchFin As Integer
        Dim IdMoInscripcion As Integer
        Dim IdMoPremios As Integer

        Dim ftIni, ftFin, ftCelebracion As Date
        Dim sFchFin, sFchIni As String
        Dim iSeasson As Integer
        Dim idTorDia As Integer
        Dim idCapeonato As Integer
        Dim sFileTorneo As String

        Try
            XmlSeason = New XmlDocument
            ' A null resolver keeps external DTDs or entities referenced in the file from being
            ' fetched.
            XmlSeason.XmlResolver = Nothing
            XmlSeason.Load(sFileTorneos)

        Catch ex As Exception
            FuncionesComunes.WriteLog("Error,  ProcesarTorneos, Err: " + ex.ToString)
            Exit Sub
        End Try


        Try
            'Bucle de torneos
            XmlEvents = XmlSeason.SelectNodes("season/tournament")


            idTorDia = XmlEvents.Count
            For iN1 = 0 To XmlEvents.Count - 1
                ' start_time is read by position as yyyy-MM-dd, so '2024-05-20...' gives year
                ' 2024, month 5 and day 20. A missing attribute or a bad part throws into the
                ' outer Catch, which ends the whole tournament loop.
                sElvitra = Trim(XmlEvents.Item(iN1).SelectSingleNode("@start_time").Value)
                iAno = Mid(sElvitra, 1, 4)
                iMes = Mid(sElvitra, 6, 2)
                iDia = Mid(sElvitra, 9, 2)

                'Formateamos las fechas
                ftFin = New Date(iAno, iMes, iDia)
                ' The window runs from 7 days before the start to 16 days after it: a start of
                ' 2024-05-20 gives 2024-05-13 through 2024-06-05.
                Dim sEnd As Date = DateAdd(DateInterval.Day, 16, ftFin)

                sFchFin = String.Format("{0:0000}", sEnd.Year) & "-" & _
                         String.Format("{0:00}", sEnd.Month) & "-" & _
                         String.Format("{0:00}", sEnd.Day)

                ftIni = New Date(iAno, iMes, iDia)
                Dim sIni As Date = DateAdd(DateInterval.Day, -7, ftIni)
                sFchIni = String.Format("{0:0000}", sIni.Year) & "-" & _
                         String.Format("{0:00}", sIni.Month) & "-" & _
                         String.Format("{0:00}", sIni.Day)

                ' All three dates are zero-padded yyyy-MM-dd, so the string comparisons below
                ' order them the same way the dates are ordered.
                sFecha = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & _
                              String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & _
                              String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)

                If sFecha >= sFchIni And sFecha <= sFchFin Then 'Es un torneo de la fecha pedida

                    xmlPar = XmlEvents(iN1).SelectNodes("competition")
                    For iN2 = 0 To xmlPar.Count - 1
                        ' Implicit string-to-Integer conversion; a non-numeric id throws into the
                        ' outer Catch and skips the remaining tournaments.
                        idCapeonato = Trim(xmlPar.Item(iN2).SelectSingleNode("@id").Value)

                        'Bajar el archivo Calendario (jornada) del torneo

                        sFileTorneo = BajarCalendarioTorneo(idTemporada, idCapeonato)
                        'Parsear el archivo de torneo
                        Call ProcesarCalendarioTorneo(sFileTorneo, idTemporada, idCapeonato, False)


                    Next iN2
                End If
            Next iN1
        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis, ProcesarTorneos: El archivo xml: " + Trim(sFileTorneos) + " No tiene la estructura esperada. ERR: " + ex.ToString)
        End Try

        ' Runs even after a structure error, because the Catch above does not exit.
        XmlSeason = Nothing
    End Sub

    ''' <summary>
    ''' Loads a saved tournament calendar and downloads its matches. With bTodos False, a match is
    ''' fetched only while today's GMT date lies from 3 days before its start to 2 days after it;
    ''' with True, every match is fetched.
    ''' </summary>
    Sub ProcesarCalendarioTorneo(ByVal sFicheroTorneo As String, ByVal idTemporada As Integer, ByVal idTorneo As Integer, ByVal bTodos As Boolean)
        Dim iN1 As Integer, iN2 As Integer
        Dim sElvitra As String
        Dim iAno As Integer, iMes As Integer, iDia As Integer

        Dim idPartido As Integer
        Dim idEliminatoria As Integer

        Try


            XmlFileTor = New XmlDocument
            XmlFileTor.XmlResolver = Nothing
            XmlFileTor.Load(sFicheroTorneo)

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, ProcesarCalendarioTorneo, Err: " + ex.ToString)
            Exit Sub
        End Try


        Try
            ' Selects elements named match that are great-grandchildren of the root element,
            ' whatever the intermediate element names are.
            XmlJug = XmlFileTor.SelectNodes("*/*/*/match")

            For iN1 = 0 To XmlJug.Count - 1


                ' A missing or non-numeric id throws, and the Catch below ends the loop, skipping
                ' the remaining matches.
                idPartido = Trim(XmlJug.Item(iN1).SelectSingleNode("@id").Value)
                If bTodos = False Then


                    sElvitra = Trim(XmlJug.Item(iN1).SelectSingleNode("@start_time").Value)

                    iAno = Mid(sElvitra, 1, 4)
                    iMes = Mid(sElvitra, 6, 2)
                    iDia = Mid(sElvitra, 9, 2)

                    Dim ftFin As Date = New Date(iAno, iMes, iDia)
                    ' For a start of 2024-05-20, the window is 2024-05-17 through 2024-05-22.
                    Dim sEnd As Date = DateAdd(DateInterval.Day, 2, ftFin)
                    Dim sFechaFin As String = String.Format("{0:0000}", sEnd.Year) & "-" & _
                             String.Format("{0:00}", sEnd.Month) & "-" & _
                             String.Format("{0:00}", sEnd.Day)

                    Dim ftIni As Date = New Date(iAno, iMes, iDia)
                    Dim sIni As Date = DateAdd(DateInterval.Day, -3, ftIni)
                    Dim sFechaIni As String = String.Format("{0:0000}", sIni.Year) & "-" & _
                              String.Format("{0:00}", sIni.Month) & "-" & _
                              String.Format("{0:00}", sIni.Day)


                    Dim sFecha As String = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & _
                              String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & _
                              String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)

                    If sFecha >= sFechaIni And sFecha <= sFechaFin Then
                        Call BajarPartidoTenis(idPartido)
                    End If

                Else
                    Call BajarPartidoTenis(idPartido)
                End If
            Next iN1


        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, ProcesarCalendarioTorneo, Err: " + ex.ToString)
            Exit Sub
        End Try
        Try
            XmlFileTor = Nothing
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Builds the season-list address (competition 0, the given season, feed type TAB1), downloads
    ''' it and saves it as torneos-&lt;season&gt;.xml. Returns the saved path, or an empty string
    ''' when the download fails.
    ''' </summary>
    Function BajarCalendarioTemporada(ByVal idSeason As Integer) As String

        BajarCalendarioTemporada = ""
        Dim sNamefileInfo As String
        Dim sFileOMo As String
        Dim sFileOMoo As String
        Dim sFileInfoB As String

        ' Creation errors are swallowed here. A missing folder then surfaces as a failed Save,
        ' which is logged while the path is still returned.
        Try
            If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal + DIRECTORIO_TENIS) Then
                My.Computer.FileSystem.CreateDirectory(DiscoLocal + DIRECTORIO_TENIS)
            End If
        Catch ex As Exception

        End Try

        sNamefileInfo = DiscoLocal + "\Drasara\Tenis\"

        sFileOMo = strOMO.OMO_URL + strOMO.OMO_COMPE

        ' Each Replace keys on the '=' before its token, so 'competition=CCC' becomes
        ' 'competition=0'. The user and password tokens are replaced without it.
        sFileOMo = Replace(sFileOMo, "=CCC", "=0")
        sFileOMo = Replace(sFileOMo, "=SSSS", "=" + Trim(idSeason))
        sFileOMo = Replace(sFileOMo, "=TT", "=TAB1")

        sFileOMo = Replace(sFileOMo, "OMO_USER", strOMO.OMO_User)
        sFileOMo = Replace(sFileOMo, "OMO_PASSWORD", strOMO.OMO_Password)

        sFileOMoo = TAB1_NAME
        sFileOMoo = Replace(sFileOMoo, "_SSSS", "-" + Trim(idSeason))

        sFileInfoB = sNamefileInfo + sFileOMoo


        Try

            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(sFileOMo)

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, BajarCalendarioTemporada, Err: " + ex.ToString)
            ' Leaves the return value as the empty string set at the start.
            Exit Function
        End Try


        Try

            XmlFileEv.Save(sFileInfoB)
            XmlFileEv = Nothing

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, BajarCalendarioTemporada, Err: " + ex.ToString)
        End Try

        ' Reached even when Save failed, so the caller can receive the path of a file that was not
        ' written.
        BajarCalendarioTemporada = sFileInfoB

    End Function

    ''' <summary>
    ''' Same flow as BajarCalendarioTemporada, using the tournament id and feed type TAB2. Here the
    ''' directory check has no Try, so a creation error reaches the Catch in ProcesarTorneos and
    ''' ends its loop.
    ''' </summary>
    Function BajarCalendarioTorneo(ByVal idSeason As Integer, ByVal idTorneo As Integer) As String
        BajarCalendarioTorneo = ""
        Dim sFileInfoC As String
        Dim sNamefileInfo As String

        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal + DIRECTORIO_TENIS) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal + DIRECTORIO_TENIS)
        End If


        Dim sNamefileOMom As String
        Dim sFileOMo As String
        Dim sFileOMoo As String

        sNamefileInfo = DiscoLocal + "\Drasara\Tenis\"

        sFileOMo = strOMO.OMO_URL + strOMO.OMO_COMPE

        sFileOMo = Replace(sFileOMo, "=CCC", "=" + Trim(idTorneo))
        sFileOMo = Replace(sFileOMo, "=SSSS", "=" + Trim(idSeason))
        sFileOMo = Replace(sFileOMo, "=TT", "=TAB2")

        sFileOMo = Replace(sFileOMo, "OMO_USER", strOMO.OMO_User)
        sFileOMo = Replace(sFileOMo, "OMO_PASSWORD", strOMO.OMO_Password)

        sFileOMoo = TAB2_NAME
        ' The name template has no _SSSS, so only the tournament id ends up in the name:
        ' competition 57 saves as calendario-57.xml for any season.
        sFileOMoo = Replace(sFileOMoo, "_SSSS", "-" + Trim(idSeason))
        sFileOMoo = Replace(sFileOMoo, "_TTT", "-" + Trim(idTorneo))

        sFileOMoo = sNamefileInfo + sFileOMoo


        Try

            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(sFileOMo)

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, BajarCalendarioTorneo, Err: " + ex.ToString)
            Exit Function
        End Try


        Try

            XmlFileEv.Save(sFileOMoo)
            XmlFileEv = Nothing

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, BajarCalendarioTorneo, Err: " + ex.ToString)
        End Try
        BajarCalendarioTorneo = sFileOMoo

    End Function

    ''' <summary>
    ''' Downloads one match feed (TAB7) and saves it as tenis_partido_&lt;id&gt;.Xml, overwriting
    ''' any earlier copy. Load and save failures are only logged.
    ''' </summary>
    Sub BajarPartidoTenis(ByVal idPartido As Integer)

        Dim sOmo As String

        Dim sNamefileInfo As String
        Dim sFileOMo As String
        Dim sFileOMoo As String

        ' Not guarded by Try, so a creation error reaches the Catch in ProcesarCalendarioTorneo
        ' and stops its match loop.
        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal + DIRECTORIO_TENIS) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal + DIRECTORIO_TENIS)
        End If


        sNamefileInfo = DiscoLocal + "\Drasara\Tenis\"
        sFileOMo = strOMO.OMO_URL + strOMO.OMO_PARTIDO

        ' No season or competition token is replaced here; the match id alone selects the feed.
        sFileOMo = Replace(sFileOMo, "=GGG", "=" + Trim(idPartido))
        sFileOMo = Replace(sFileOMo, "=TT", "=TAB7")

        sFileOMo = Replace(sFileOMo, "OMO_USER", strOMO.OMO_User)
        sFileOMo = Replace(sFileOMo, "OMO_PASSWORD", strOMO.OMO_Password)

        sFileOMoo = TAB7_NAME
        ' Keeps the underscore, so match 812 gives tenis_partido_812.Xml.
        sFileOMoo = Replace(sFileOMoo, "_GGGG", "_" + Trim(idPartido))

        sFileOMoo = sNamefileInfo + sFileOMoo


        Try

            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(sFileOMo)

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, BajarPartidoTenis, Err: " + ex.ToString)
            Exit Sub
        End Try


        Try
            XmlFileEv.Save(sFileOMoo)
            XmlFileEv = Nothing

        Catch ex As Exception
            FuncionesComunes.WriteLog("Tenis Error, BajarPartidoTenis, Err: " + ex.ToString)
        End Try


    End Sub


End Module

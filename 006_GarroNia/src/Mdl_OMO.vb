''' <summary>
''' Downloads football data feeds over HTTP and saves them as XML files in a local folder.
''' OMO_Sacar_Configuracion reads the server URL, credentials and URI templates from a configuration
''' XML into strOMO, and it must run before any download, because BajarArchivoTipoCompeticion builds
''' each request from strOMO. BajarCalendariosElvitra and BajarResultadosElvitra query the database
''' for competitions and call BajarArchivoTipoCompeticion once per row, with feed type F1 or F26.
''' Each download loads into the shared XmlFileEv document and is then saved to disk. Errors are
''' logged rather than raised, and the query routines report failure only through their ByRef flag.
''' </summary>
Module Mdl_OMO

    Public Const ElvitraURLCompeticion = "http://omo.akamai.elvitra.net/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"

    ''' <summary>
    ''' File-name templates, keyed by feed type in BajarArchivoTipoCompeticion, which replaces only
    ''' the "-CCC", "-SSSS", "-FFFF" and "-HH" markers.
    ''' </summary>
    Public Const F1_NAME = "srml-CCC-SSSS-results.xml"
    Public Const F1A_NAME = "f1a-srml-CCC-SSSS-results.xml"
    Public Const F3_NAME = "srml-CCC-SSSS-standings.xml"
    Public Const F15_NAME = "srml-CCC-SSSS-rankings.xml"
    Public Const F26_NAME = "football_results-CCC-FFFF-HH.xml"
    Public Const F34_NAME_GOALS = "sstz_tp_30_SSSS_CCC_goals_0.xml"
    Public Const F34_NAME_ASSIST = "sstz_tp_30_SSSS_CCC_assist_0.xml"
    Public Const F34_NAME_GOALS_ASSIST = "sstz_tp_30_SSSS_CCC_goal+goal_assist_0.xml"
    Public Const F34_NAME_YELOW_CARD = "sstz_tp_30_SSSS_CCC_yelow_card_0.xml"
    Public Const F34_NAME_RED_CARD = "sstz_tp_30_SSSS_CCC_red_card_0.xml"
    Public Const F36_NAME = "srml-CCC-SSSS-seasonstandings.xml"
    Public Const F40_NAME = "srml-CCC-SSSS-squads.xml"
    Public Const F42_NAME = "f42-CCC-SSSS-results.xml"
    Public Const F37_NAME = "f37-CCC-SSSS-officials.xml"
    Public Const F45_NAME = "f45-CCC-SSSS-venues.xml"

    ''' <summary>
    ''' Overwritten by OMO_Sacar_Configuracion, but downloads read the credentials from strOMO, not
    ''' from these two variables.
    ''' </summary>
    Public OMO_USER As String = "YOUR_USER"
    Public OMO_PASSWORD As String = "YOUR_PASSWORD"
    '--------------------------------------------------------------------------
    Private XmlFileEv As Xml.XmlDocument
    Private XmlEvents As Xml.XmlNodeList
    Private XmlJug As Xml.XmlNodeList
    Private XmlData As Xml.XmlNodeList
    Private xmlPar As Xml.XmlNodeList
    Private xmlItem As Xml.XmlNodeList

    '============================================================================================================
    Public Sub OMO_Sacar_Configuracion()
        '============================================================================================================

        Dim myXmlDoc As Xml.XmlDocument
        Dim vNodeLst As Xml.XmlNodeList
        Dim intCon As Int16
        Dim vSubNodeLst As Xml.XmlNodeList
        Dim intSub As Int16
        Dim strID As String

        'Comprobamos si existe el fichero
        myXmlDoc = New Xml.XmlDocument
        ' If the file cannot be loaded, the user gets a message box and the sub returns, so strOMO
        ' and OMO_USER keep whatever values they had before.
        Try
            myXmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        'Seleccionamos los nodos
        vNodeLst = Nothing
        vNodeLst = myXmlDoc.SelectNodes("Configuracion/OMO")

        ' Each OMO node resets every value to its default before applying its own attributes, so
        ' with several nodes only the last one counts. With no nodes, nothing changes.
        For intCon = 0 To vNodeLst.Count - 1

            '23/05/2016
            OMO_USER = "YOUR_USER"
            OMO_PASSWORD = "YOUR_PASSWORD"

            ' A missing USER or PWD attribute keeps the default above.
            If vNodeLst.Item(intCon).SelectSingleNode("@USER") IsNot Nothing Then OMO_USER = Trim(vNodeLst.Item(intCon).SelectSingleNode("@USER").Value)
            If vNodeLst.Item(intCon).SelectSingleNode("@PWD") IsNot Nothing Then OMO_PASSWORD = Trim(vNodeLst.Item(intCon).SelectSingleNode("@PWD").Value)

            '23/05/2016
            With strOMO
                .OMO_URL = "http://omo.akamai.elvitra.net"
                .OMO_User = "YOUR_USER"
                .OMO_Password = "YOUR_PASSWORD"
                ' A download URL is OMO_URL followed by one of the URI templates below, so a
                ' configured URI must start with "/" or hold whatever joins it to the base.
                If vNodeLst.Item(intCon).SelectSingleNode("@URL") IsNot Nothing Then .OMO_URL = Trim(vNodeLst.Item(intCon).SelectSingleNode("@URL").Value)
                If vNodeLst.Item(intCon).SelectSingleNode("@USER") IsNot Nothing Then .OMO_User = Trim(vNodeLst.Item(intCon).SelectSingleNode("@USER").Value)
                If vNodeLst.Item(intCon).SelectSingleNode("@PWD") IsNot Nothing Then .OMO_Password = Trim(vNodeLst.Item(intCon).SelectSingleNode("@PWD").Value)

                'Montamos las URI con los parametros de configuación
                .OMO_COMPE = "/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_PARTIDO = "/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_EQUIPO = "/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_IDIOMA = "/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_TEAM_GAME = "/team_game.php?game_id=GGG&feed_type=TT&team_id=EE&user=OMO_USER&psw=OMO_PASSWORD"

                'Miramos los parametros a cargar para realizar las consultas
                vSubNodeLst = vNodeLst.Item(intCon).ChildNodes
                For intSub = 0 To vSubNodeLst.Count - 1
                    ' Children without an ID attribute, such as comments, are skipped. Unknown IDs
                    ' keep the default URI.
                    If vSubNodeLst.Item(intSub).SelectSingleNode("@ID") Is Nothing Then Continue For
                    strID = Trim(vSubNodeLst.Item(intSub).SelectSingleNode("@ID").Value)

                    ' The ID chooses which template the child's URI attribute replaces: COM for
                    ' competition, PAR for game, EQU for team, LAN for language, TGA for
                    ' team-game.
                    If strID = "COM" Then
                        .OMO_COMPE = Trim(vSubNodeLst.Item(intSub).SelectSingleNode("@URI").Value)
                    ElseIf strID = "PAR" Then
                        .OMO_PARTIDO = Trim(vSubNodeLst.Item(intSub).SelectSingleNode("@URI").Value)
                    ElseIf strID = "EQU" Then
                        .OMO_EQUIPO = Trim(vSubNodeLst.Item(intSub).SelectSingleNode("@URI").Value)
                    ElseIf strID = "LAN" Then
                        .OMO_IDIOMA = Trim(vSubNodeLst.Item(intSub).SelectSingleNode("@URI").Value)
                    ElseIf strID = "TGA" Then
                        .OMO_TEAM_GAME = Trim(vSubNodeLst.Item(intSub).SelectSingleNode("@URI").Value)
                    End If

                Next intSub


            End With   'With strOMO

        Next intCon

        vNodeLst = Nothing
        myXmlDoc = Nothing

    End Sub
    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub BajarArchivoTipoCompeticion(ByVal lidCElvitra As Integer, ByVal idSeason As Integer, ByVal sTipo As String)
        '----------------------------------------------------------------------------------------------------------------------------

        Dim StrPathSource As String, sUrlComp As String, StrPathTarget As String
        ' Builds the competition-feed URL from strOMO, downloads the XML and writes it under
        ' DiscoLocal\Drasara\elvitra\recibidos with a name chosen by feed type.
        Dim sFecha As String, sHora As String
        Dim sNomXml As String

        ' Local-time stamps, yyyyMMdd and HHmmss. Only the F26 name has the FFFF and HH markers,
        ' so only F26 files get a new name on each call.
        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' CreateDirectory also builds any missing parent folders, and it does nothing if the
        ' folder already exists.
        My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra\recibidos")

        StrPathTarget = DiscoLocal & "\Drasara\elvitra\recibidos\"
        ' Both strOMO values must already be loaded by OMO_Sacar_Configuracion. If they are empty,
        ' the URL holds only the template.
        sUrlComp = strOMO.OMO_URL + strOMO.OMO_COMPE

        ' The "=" prefix limits each replacement to the query values. For example, competition 8,
        ' season 123 and type F1 give "competition=8&season_id=123&feed_type=F1".
        sUrlComp = Replace(sUrlComp, "=CCC", "=" + Trim(lidCElvitra))
        sUrlComp = Replace(sUrlComp, "=SSSS", "=" + Trim(idSeason))
        sUrlComp = Replace(sUrlComp, "=TT", "=" + Trim(sTipo))
        sUrlComp = Replace(sUrlComp, "OMO_USER", strOMO.OMO_User)
        sUrlComp = Replace(sUrlComp, "OMO_PASSWORD", strOMO.OMO_Password)

        sNomXml = ""
        ' The match ignores case, but the URL keeps sTipo exactly as passed. F4 shares the F3
        ' standings name, so the two types write to the same file. Any other type leaves sNomXml
        ' empty.
        Select Case UCase(sTipo)
            Case "F1"
                sNomXml = F1_NAME
            Case "F1A"
                sNomXml = F1A_NAME
            Case "F3"
                sNomXml = F3_NAME
            Case "F4"
                sNomXml = F3_NAME
            Case "F15"
                sNomXml = F15_NAME
            Case "F26"
                sNomXml = F26_NAME
            Case "F36"
                sNomXml = F36_NAME
            Case "F37"
                sNomXml = F37_NAME
            Case "F40"
                sNomXml = F40_NAME
            Case "F42"
                sNomXml = F42_NAME
            Case "F45"
                sNomXml = F45_NAME
        End Select

        ' Example: F1_NAME with competition 8 and season 123 becomes "srml-8-123-results.xml".
        sNomXml = Replace(sNomXml, "-CCC", "-" + Trim(lidCElvitra))
        sNomXml = Replace(sNomXml, "-SSSS", "-" + Trim(idSeason))
        sNomXml = Replace(sNomXml, "-TT", "-" + Trim(sTipo))

        'Para el nombre de las jornadas
        sNomXml = Replace(sNomXml, "-FFFF", "-" + Trim(sFecha))
        sNomXml = Replace(sNomXml, "-HH", "-" + Trim(sHora))

        StrPathSource = StrPathTarget & sNomXml

        Try
            ' A failed fetch or parse is logged and the sub returns before saving, so any earlier
            ' file with the same name stays on disk.
            XmlFileEv = New Xml.XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(sUrlComp)
        Catch ex As Exception
            WriteLogFutbol(" BajarArchivoTipoCompeticion: Error, " + ex.ToString())
            Exit Sub
        End Try


        Try
            ' Saving replaces any existing file of that name, so for types other than F26 the
            ' folder holds only the latest download per competition and season.
            XmlFileEv.Save(StrPathSource)
            XmlEvents = Nothing
        Catch ex As Exception
            WriteLogFutbol(" BajarArchivoTipoCompeticion: Error, " + ex.ToString())
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub BajarCalendariosElvitra(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)
        '----------------------------------------------------------------------------------------------------------------------------
        ' Bajar los calendarios de las competiciones que van por ELVITRA
        '     1.	Tipo -> Automática 
        '      2.	Opción Resultado - > ELVITRA = F1
        '----------------------------------------------------------------------------------------------------------------------------

        Dim sSql As String
        Dim rdoSql As ADODB.Recordset

        ' Asks for an F1 feed for every competition whose results option is the ELVITRA mode,
        ' whose idEstado is 0 and which has a positive feed competition id.
        sSql = "SELECT idCompe, idCompeElvitra, idSeasonElvitra FROM Competiciones "
        sSql = sSql & " WHERE opcResultados = " & Trim(enumFutModosTrabajoDatos.MFTD_ELVITRA)
        sSql = sSql & " AND idEstado = 0"
        sSql = sSql & " AND idCompeElvitra > 0"

        rdoSql = New ADODB.Recordset
        Try
            rdoSql.Open(sSql, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            ' Download errors are caught inside BajarArchivoTipoCompeticion, so this Catch only
            ' sees query and recordset failures, and those end the loop early.
            Do While Not rdoSql.EOF
                BajarArchivoTipoCompeticion(rdoSql.Fields("idCompeElvitra").Value, rdoSql.Fields("idSeasonElvitra").Value, "F1")

                rdoSql.MoveNext()
            Loop
            rdoSql.Close()
            rdoSql = Nothing
        Catch ex As Exception
            WriteLogFutbol("BajarCalendariosElvitra: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString)
            ' The flag is only ever set to False here, which tells the caller the query failed.
            bConexionMySqlTmp = False
            If rdoSql IsNot Nothing AndAlso rdoSql.State = ADODB.ObjectStateEnum.adStateOpen Then rdoSql.Close()
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub BajarResultadosElvitra(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)
        '----------------------------------------------------------------------------------------------------------------------------

        Dim sSql As String, sFechaActual As String
        ' Runs two independent queries over past Calendario matches. Competitions with opcCarrusel
        ' = -1 get an F26 feed, and the rest get an F1 feed after a 105-minute delay. A failure in
        ' the first query does not stop the second.
        Dim FechaCal As DateTime
        Dim rdoSql As ADODB.Recordset
        ' Bajar los resultados del calendario anteriores y las competiciones que van por ELVITRA
        '     1.	Tipo -> Automática 
        '      2.	Opción Resultado - > ELVITRA = F26
        '----------------------------------------------------------------------------------------------------------------------------

        ' Listado de partidos que hay que bajar

        FechaCal = My.Computer.Clock.GmtTime
        ' Builds an ISO-like timestamp, yyyy-MM-ddTHH:mm:ss in GMT. Because every field has a
        ' fixed width, comparing it as a string against CAL.FechaUTC follows chronological order.
        sFechaActual = String.Format("{0:0000}", FechaCal.Year) & "-" & String.Format("{0:00}", FechaCal.Month) & "-" & String.Format("{0:00}", FechaCal.Day)
        sFechaActual = sFechaActual & "T" & String.Format("{0:00}", FechaCal.Hour) & ":" & String.Format("{0:00}", FechaCal.Minute) & ":" & String.Format("{0:00}", FechaCal.Second)

        ' DISTINCT gives one row per competition that has at least one match already started and
        ' idEstado below 7, so each competition is downloaded once, however many matches qualify.
        sSql = "SELECT DISTINCT(CAL.idCompe), COM.idSeasonElvitra, COM.idCompeElvitra, COM.opcCarrusel FROM Calendario CAL, Competiciones COM"
        sSql = sSql & " WHERE CAL.FechaUTC < '" & Trim(sFechaActual) & "'"
        sSql = sSql & " AND CAL.idEstado < 7"
        sSql = sSql & " AND CAL.idCompe IN ("
        sSql = sSql & " SELECT idCompe FROM Competiciones"
        sSql = sSql & " WHERE opcResultados = " & Trim(enumFutModosTrabajoDatos.MFTD_ELVITRA)
        sSql = sSql & " AND opcCarrusel = -1"
        sSql = sSql & " AND idCompeElvitra > 0"
        sSql = sSql & " AND idEstado = 0"
        sSql = sSql & ")"
        sSql = sSql & " AND CAL.idCompe = COM.idCompe"


        rdoSql = New ADODB.Recordset
        Try
            rdoSql.Open(sSql, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            Do While Not rdoSql.EOF

                ' F26 output files are time-stamped, so every run adds a new file for each
                ' qualifying competition.
                BajarArchivoTipoCompeticion(rdoSql.Fields("idCompeElvitra").Value, rdoSql.Fields("idSeasonElvitra").Value, "F26")

                rdoSql.MoveNext()
            Loop
            rdoSql.Close()
            rdoSql = Nothing

        Catch ex As Exception
            WriteLogFutbol("BajarResultadosElvitra: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString)
            bConexionMySqlTmp = False
            If rdoSql IsNot Nothing AndAlso rdoSql.State = ADODB.ObjectStateEnum.adStateOpen Then rdoSql.Close()
        End Try

        ' Moves the cutoff back 105 minutes. For example, at 18:30:00 GMT only matches starting
        ' before 16:45:00 qualify.
        FechaCal = DateAdd(DateInterval.Minute, -105, My.Computer.Clock.GmtTime)

        sFechaActual = String.Format("{0:0000}", FechaCal.Year) & "-" & String.Format("{0:00}", FechaCal.Month) & "-" & String.Format("{0:00}", FechaCal.Day)
        sFechaActual = sFechaActual & "T" & String.Format("{0:00}", FechaCal.Hour) & ":" & String.Format("{0:00}", FechaCal.Minute) & ":" & String.Format("{0:00}", FechaCal.Second)

        ' Matches the second group of competitions (opcCarrusel <> -1), but only their matches
        ' with idEstado = 0 whose start is older than the shifted cutoff.
        sSql = "SELECT DISTINCT(CAL.idCompe), COM.idSeasonElvitra, COM.idCompeElvitra, COM.opcCarrusel FROM Calendario CAL, Competiciones COM"
        sSql = sSql & " WHERE CAL.FechaUTC < '" & Trim(sFechaActual) & "'"
        sSql = sSql & " AND CAL.idEstado = 0"
        sSql = sSql & " AND CAL.idCompe IN ("
        sSql = sSql & " SELECT idCompe FROM Competiciones"
        sSql = sSql & " WHERE opcResultados = " & Trim(enumFutModosTrabajoDatos.MFTD_ELVITRA)
        sSql = sSql & " AND opcCarrusel <> -1"
        sSql = sSql & " AND idCompeElvitra > 0"
        sSql = sSql & " AND idEstado = 0"
        sSql = sSql & ")"
        sSql = sSql & " AND CAL.idCompe = COM.idCompe"

        rdoSql = New ADODB.Recordset
        Try
            rdoSql.Open(sSql, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            Do While Not rdoSql.EOF

                ' These competitions fetch the whole F1 results feed, which overwrites the same
                ' file on each run.
                BajarArchivoTipoCompeticion(rdoSql.Fields("idCompeElvitra").Value, rdoSql.Fields("idSeasonElvitra").Value, "F1")

                rdoSql.MoveNext()
            Loop
            rdoSql.Close()
            rdoSql = Nothing

        Catch ex As Exception
            ' This logs the second query's SQL; the first block logs its own SQL with an identical
            ' message prefix.
            WriteLogFutbol("BajarResultadosElvitra: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString)
            bConexionMySqlTmp = False
            If rdoSql IsNot Nothing AndAlso rdoSql.State = ADODB.ObjectStateEnum.adStateOpen Then rdoSql.Close()
        End Try

    End Sub

End Module

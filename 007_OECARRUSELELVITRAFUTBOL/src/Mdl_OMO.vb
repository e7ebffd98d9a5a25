''' <summary>
''' Fetches XML feeds from a remote provider over HTTP and saves each one as a file under
''' Unidad_XmlOrigen\Drasara\F26. OMO_Sacar_Configuracion fills the shared URL template and
''' credentials from a config file. Unless it has run, downloads use the built-in template and
''' default credentials. BajarF26ElvitraManual and BajarF26Elvitra each query a MySQL database
''' through ADODB and call BajarArchivoTipoCompeticion once per row, for types F1 and F26. Download
''' errors are only logged, while a query error also clears the caller's ByRef connection flag.
''' </summary>
Module Mdl_OMO
    ''' <summary>
    ''' The placeholders CCC, SSSS and TT are replaced only where they follow "=", so a template
    ''' loaded from config must keep them as query values; OMO_USER and OMO_PASSWORD are replaced
    ''' wherever they occur.
    ''' </summary>
    Public ElvitraURLCompeticion As String = "http://omo.akamai.elvitra.net/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    ''' <summary>
    ''' Only names containing ".CCC" or ".FFFF" get values filled in when saved; names with "-CCC-"
    ''' or "_CCC_" are written exactly as spelled.
    ''' </summary>
    Public Const F1_NAME As String = "srml-CCC-SSSS-results.xml"
    Public Const F1A_NAME As String = "f1a-srml-CCC-SSSS-results.xml"
    Public Const F3_NAME As String = "srml-CCC-SSSS-standings.xml"
    Public Const F15_NAME As String = "srml-CCC-SSSS-rankings.xml"
    Public Const F26_NAME As String = "football_results.CCC.FFFF.xml"
    Public Const F34_NAME_GOALS As String = "sstz_tp_30_SSSS_CCC_goals_0.xml"
    Public Const F34_NAME_ASSIST As String = "sstz_tp_30_SSSS_CCC_assist_0.xml"
    Public Const F34_NAME_GOALS_ASSIST As String = "sstz_tp_30_SSSS_CCC_goal+goal_assist_0.xml"
    Public Const F34_NAME_YELOW_CARD As String = "sstz_tp_30_SSSS_CCC_yelow_card_0.xml"
    Public Const F34_NAME_RED_CARD As String = "sstz_tp_30_SSSS_CCC_red_card_0.xml"
    Public Const F36_NAME As String = "srml-CCC-SSSS-seasonstandings.xml"
    Public Const F40_NAME As String = "srml-CCC-SSSS-squads.xml"
    Public Const F42_NAME As String = "f42-CCC-SSSS-results.xml"
    Public Const F37_NAME As String = "f37-CCC-SSSS-officials.xml"
    Public Const F45_NAME As String = "f45-CCC-SSSS-venues.xml"

    Public OMO_USER As String = "elvitra_user_placeholder"
    Public OMO_PASSWORD As String = "elvitra_password_placeholder"

    ''' <summary>
    ''' Shared by every call to BajarArchivoTipoCompeticion; each download replaces the document
    ''' held here before saving it.
    ''' </summary>
    Dim XmlFileEv As Xml.XmlDocument
    Dim XmlEvents As Xml.XmlNodeList
    Dim XmlJug As Xml.XmlNodeList
    Dim XmlData As Xml.XmlNodeList
    Dim xmlPar As Xml.XmlNodeList
    Dim xmlItem As Xml.XmlNodeList

    ''' <summary>
    ''' Reads the credentials and the feed URL template (child URL_COMPETICION) from the OMO nodes of
    ''' the config file. If there are several nodes, the last one wins. If there are none, the current
    ''' values stay. If the file fails to load, a message box is shown and nothing changes.
    ''' </summary>
    Public Sub OMO_Sacar_Configuracion()
        Dim xmlDatosConexion As New Xml.XmlDocument
        Dim xmlNodeList_CR As Xml.XmlNodeList
        Dim xmlParConfig As Xml.XmlNodeList

        Try
            xmlDatosConexion.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        xmlNodeList_CR = Nothing
        ' The path is relative to the document, so it matches OMO elements directly under a root
        ' element named Configuracion.
        xmlNodeList_CR = xmlDatosConexion.SelectNodes("Configuracion/OMO")
        Dim i As Short
        For i = 0 To xmlNodeList_CR.Count - 1
            ' Each OMO node must carry both USER and PWD attributes: a missing one makes
            ' SelectSingleNode return Nothing and this line throws, and only the Load above is
            ' inside a Try.
            OMO_USER = Trim(xmlNodeList_CR.Item(i).SelectSingleNode("@USER").Value)
            OMO_PASSWORD = Trim(xmlNodeList_CR.Item(i).SelectSingleNode("@PWD").Value)
            xmlParConfig = xmlNodeList_CR.Item(i).ChildNodes
            ' <URL_COMPETICION> lleva la plantilla de la URL del feed (a qué servidor se pide)
            For Each xmlPar As Xml.XmlNode In xmlParConfig
                ' A node with no URL_COMPETICION child leaves the template as it was, either the
                ' built-in one or the one from an earlier node.
                If xmlPar.Name = "URL_COMPETICION" Then ElvitraURLCompeticion = Trim(xmlPar.InnerText)
            Next
        Next
        xmlNodeList_CR = Nothing

        xmlDatosConexion = Nothing

        ' Blank values after trimming fall back to fixed defaults, so an empty attribute never
        ' reaches the URL.
        If OMO_USER = "" Then OMO_USER = "elvitra_user_placeholder"
        If OMO_PASSWORD = "" Then OMO_PASSWORD = "elvitra_fallback_password_placeholder"

    End Sub
    ''' <summary>
    ''' Downloads one feed type for a competition and season into Unidad_XmlOrigen\Drasara\F26.
    ''' Errors are logged and never raised.
    ''' </summary>
    Public Sub BajarArchivoTipoCompeticion(lidCElvitra As Integer, idSeason As Integer, sTipo As String)
        Dim sURLFile As String
        Dim sDateServer As String
        Dim sTimeServer As String
        Dim sFileFullPath As String
        Dim sDirFile As String
        Dim NombreFile As String

        Dim sFormat As String

        ' UTC date as yyyyMMdd: a four-digit year, then month and day zero-padded, e.g. month 3,
        ' day 7 gives "0307". The date parts come from one clock reading.
        Dim dGmtFecha As Date = My.Computer.Clock.GmtTime
        sFormat = "{0:0000}"
        sDateServer = String.Format(sFormat, dGmtFecha.Year)
        sFormat = "{0:00}"
        sDateServer += String.Format(sFormat, dGmtFecha.Month)
        sFormat = "{0:00}"
        sDateServer += String.Format(sFormat, dGmtFecha.Day)

        sFormat = "{0:00}"
        ' Each part of the time comes from a separate clock reading.
        sTimeServer = String.Format(sFormat, My.Computer.Clock.GmtTime.Hour)
        sFormat = "{0:00}"
        sTimeServer += String.Format(sFormat, My.Computer.Clock.GmtTime.Minute)
        sFormat = "{0:00}"
        sTimeServer += String.Format(sFormat, My.Computer.Clock.GmtTime.Second)

        '-- Directorio donde se encuentran los archivos bajados, listos para ser cargados.
        My.Computer.FileSystem.CreateDirectory(Unidad_XmlOrigen + "\Drasara\F26")
        '-- Directorio del proveedor
        sDirFile = Unidad_XmlOrigen + "\Drasara\F26\"

        ' With competition 8, season 42 and type "F1", the query part becomes
        ' "competition=8&season_id=42&feed_type=F1" before the credentials are filled in.
        sURLFile = ElvitraURLCompeticion
        sURLFile = Replace(sURLFile, "=CCC", "=" & Trim(lidCElvitra))
        sURLFile = Replace(sURLFile, "=SSSS", "=" & Trim(idSeason))
        sURLFile = Replace(sURLFile, "=TT", "=" & Trim(sTipo))
        sURLFile = Replace(sURLFile, "OMO_USER", OMO_USER)
        sURLFile = Replace(sURLFile, "OMO_PASSWORD", OMO_PASSWORD)

        '-- Nombre archivo
        NombreFile = ""
        ' The match ignores case, but the URL above uses sTipo as given. F4 reuses the F3 file
        ' name. An unlisted type leaves the name empty, so the path is just the folder, Save fails
        ' and the error is logged.
        Select Case UCase(sTipo)
            Case "F1"
                NombreFile = F1_NAME
            Case "F1A"
                NombreFile = F1A_NAME
            Case "F3"
                NombreFile = F3_NAME
            Case "F4"
                NombreFile = F3_NAME
            Case "F15"
                NombreFile = F15_NAME
            Case "F26"
                NombreFile = F26_NAME
            Case "F36"
                NombreFile = F36_NAME
            Case "F37"
                NombreFile = F37_NAME
            Case "F40"
                NombreFile = F40_NAME
            Case "F42"
                NombreFile = F42_NAME
            Case "F45"
                NombreFile = F45_NAME
        End Select

        ' Only F26_NAME contains these tokens: competition 8 gives "football_results.8." plus the
        ' yyyyMMdd date plus ".xml", which gives one file per competition per UTC day.
        NombreFile = Replace(NombreFile, ".CCC", "." & Trim(lidCElvitra))
        NombreFile = Replace(NombreFile, ".FFFF", "." & sDateServer)

        sFileFullPath = sDirFile & NombreFile

        Try
            XmlFileEv = New Xml.XmlDocument
            ' XmlDocument.Load fetches the URL and parses the reply, so both network errors and
            ' malformed XML land in this Catch and nothing is saved.
            XmlFileEv.Load(sURLFile)
        Catch ex As Exception
            Grabar_Log_Errores("BajarArchivoTipoCompeticion: Error " & ex.ToString)
            Exit Sub
        End Try

        Try
            ' Save overwrites an existing file with the same name, so a later download replaces an
            ' earlier one for the same competition and season.
            XmlFileEv.Save(sFileFullPath)
            XmlEvents = Nothing
        Catch ex As Exception
            Grabar_Log_Errores("BajarArchivoTipoCompeticion: Error " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Fetches F1 for each active Elvitra competition. Download errors are handled inside, so the flag
    ''' turns False only on query or field errors.
    ''' </summary>
    Public Sub BajarF26ElvitraManual(bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)

        Dim rsTmp As ADODB.Recordset

        Dim sSql As String
        sSql = "SELECT idCompe, idCompeElvitra, idSeasonElvitra FROM Competiciones "
        sSql += " WHERE opcCarrusel = -1"
        sSql += "  AND opcAgencia IN(0,2)"     '-- Elvitra
        sSql += " AND idEstado = 0"
        sSql += " AND idCompeElvitra > 0"
        rsTmp = New ADODB.Recordset

        Try
            rsTmp.Open(sSql, bdMySqlTmp)

            While Not rsTmp.EOF
                ' Each field value is converted to Integer for the call. A Null or non-numeric
                ' value throws, which ends the loop, and the remaining rows are skipped.
                BajarArchivoTipoCompeticion(rsTmp.Fields("idCompeElvitra").Value, rsTmp.Fields("idSeasonElvitra").Value, "F1")
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
            rsTmp = Nothing
        Catch ex As Exception
            Grabar_Log_Errores("BajarCalendariosElvitra: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString)
            bConexionMySqlTmp = False
            ' The recordset is closed only if it is still open, because the error may have come
            ' from Open itself.
            If rsTmp IsNot Nothing AndAlso rsTmp.State = ADODB.ObjectStateEnum.adStateOpen Then rsTmp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Downloads the F26 feed for each active competition that has a calendar entry scheduled more
    ''' than two hours ago in UTC whose idEstado is below 7.
    ''' </summary>
    Public Sub BajarF26Elvitra(bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)

        Dim sFormat As String
        Dim sSql As String

        Dim Fecha_UTC_Feed As String
        Dim Fecha As Date

        ' Subtracting through DateAdd carries over days: at 01:30 GMT the cutoff is 23:30 of the
        ' previous day. The cutoff is then written as yyyy-MM-ddTHH:mm:ss and compared with
        ' FechaUTC as a quoted literal.
        Fecha = DateAdd(DateInterval.Hour, -2, My.Computer.Clock.GmtTime)
        sFormat = "{0:0000}"
        Fecha_UTC_Feed = String.Format(sFormat, Fecha.Year)
        Fecha_UTC_Feed = Fecha_UTC_Feed & "-"
        sFormat = "{0:00}"
        Fecha_UTC_Feed = Fecha_UTC_Feed & String.Format(sFormat, Fecha.Month)
        Fecha_UTC_Feed = Fecha_UTC_Feed & "-"
        sFormat = "{0:00}"
        Fecha_UTC_Feed = Fecha_UTC_Feed & String.Format(sFormat, Fecha.Day)
        sFormat = "{0:00}"
        Fecha_UTC_Feed = Fecha_UTC_Feed & "T"
        Fecha_UTC_Feed = Fecha_UTC_Feed & String.Format(sFormat, Fecha.Hour)
        sFormat = "{0:00}"
        Fecha_UTC_Feed = Fecha_UTC_Feed & ":"
        Fecha_UTC_Feed = Fecha_UTC_Feed & String.Format(sFormat, Fecha.Minute)
        sFormat = "{0:00}"
        Fecha_UTC_Feed = Fecha_UTC_Feed & ":"
        Fecha_UTC_Feed = Fecha_UTC_Feed & String.Format(sFormat, Fecha.Second)

        Dim rsTmp As ADODB.Recordset
        ' idSeasonElvitra and idCompeElvitra come from the Competiciones row joined on idCompe, so
        ' DISTINCT yields one row per competition however many of its matches qualify.
        sSql = "SELECT DISTINCT(CAL.idCompe), COM.idSeasonElvitra, COM.idCompeElvitra FROM Calendario CAL, Competiciones COM"
        sSql = sSql & " WHERE CAL.FechaUTC < '" & Trim(Fecha_UTC_Feed) & "'"
        sSql = sSql & " AND CAL.idEstado < 7"       '-- PdteElvitraLV - CONCLUIDO
        sSql = sSql & " AND CAL.idCompe IN ("
        sSql = sSql & " SELECT idCompe FROM Competiciones"
        sSql = sSql & " WHERE opcCarrusel = -1"
        sSql = sSql & " AND idEstado = 0"
        sSql = sSql & " AND idCompeElvitra > 0"
        sSql = sSql & ")"
        sSql = sSql & " AND CAL.idCompe = COM.idCompe"
        sSql = sSql & " AND COM.idCompeElvitra > 0"
        rsTmp = New ADODB.Recordset

        Try
            rsTmp.Open(sSql, bdMySqlTmp)

            While Not rsTmp.EOF
                BajarArchivoTipoCompeticion(rsTmp.Fields("idCompeElvitra").Value, rsTmp.Fields("idSeasonElvitra").Value, "F26")
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
            rsTmp = Nothing
        Catch ex As Exception
            ' Handled as in BajarF26ElvitraManual: the error is logged, the flag is cleared and an
            ' open recordset is closed.
            Grabar_Log_Errores("BajarCalendariosElvitra: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString)
            bConexionMySqlTmp = False
            If rsTmp IsNot Nothing AndAlso rsTmp.State = ADODB.ObjectStateEnum.adStateOpen Then rsTmp.Close()
        End Try

    End Sub

End Module

' Downloads a season ranking XML from a configured remote feed, saves a local copy under the
' tennis directory and fills a DataGridView with one row per ranked player.
' OMO_Sacar_Configuracion fills the shared strOMO structure with a base URL, credentials and path
' templates. BajarRankingTemporada then replaces the tokens in the competition template, fetches
' and saves the document, and calls AdivinarTipoFeed to set TenisTipoFeed before calling
' CargarRanking. CargarRanking and GetIdJugador both branch on TenisTipoFeed. They also share
' strPtoRank, through which GetIdJugador passes the resolved player name back for the grid.
Imports System.IO
Imports System.Xml
Module Mdl_Tenis_OMO


    ''' <summary>
    ''' Holds the base URL, credentials and five path templates whose tokens (CCC, SSSS, TT, GGG,
    ''' EE, LL, OMO_USER, OMO_PASSWORD) are replaced by callers; only OMO_COMPE is used in this
    ''' module.
    ''' </summary>
    Structure STR_OMO
        Dim OMO_User As String
        Dim OMO_Password As String
        Dim OMO_URL As String
        Dim OMO_COMPE As String
        Dim OMO_PARTIDO As String
        Dim OMO_IDIOMA As String
        Dim OMO_EQUIPO As String
        Dim OMO_TEAM_GAME As String
    End Structure
    Public strOMO As STR_OMO

    ''' <summary>
    ''' If the file cannot be loaded, a message is shown and strOMO keeps whatever it held before.
    ''' Each Configuracion/OMO node first resets the defaults and then applies its own overrides, so
    ''' with several nodes the last one wins, and with none strOMO is left unchanged.
    ''' </summary>
    Public Sub OMO_Sacar_Configuracion()
        Dim Configfile As New XmlDocument
        Dim nodoHijo As XmlNodeList
        Dim n, m As Int16

        Try
            Configfile.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr +
                   "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        nodoHijo = Nothing
        nodoHijo = Configfile.SelectNodes("Configuracion/OMO")
        ' With no matching nodes m is -1 and the loop body never runs.
        m = nodoHijo.Count - 1
        For n = 0 To m
            ' Resetting inside the loop stops values from an earlier node carrying over into a
            ' later one.
            strOMO.OMO_URL = "http://omo.akamai.elvitra.net"
            strOMO.OMO_User = "omo-user-placeholder"
            strOMO.OMO_Password = "omo-password-placeholder"
            If nodoHijo.Item(n).SelectSingleNode("@URL") IsNot Nothing Then strOMO.OMO_URL = Trim(nodoHijo.Item(n).SelectSingleNode("@URL").Value)
            If nodoHijo.Item(n).SelectSingleNode("@USER") IsNot Nothing Then strOMO.OMO_User = Trim(nodoHijo.Item(n).SelectSingleNode("@USER").Value)
            If nodoHijo.Item(n).SelectSingleNode("@PWD") IsNot Nothing Then strOMO.OMO_Password = Trim(nodoHijo.Item(n).SelectSingleNode("@PWD").Value)

            ' Default templates, replaced below by child elements whose ID attribute is COM, PAR,
            ' EQU, LAN or TGA.
            strOMO.OMO_COMPE = "/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_PARTIDO = "/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_EQUIPO = "/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_IDIOMA = "/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_TEAM_GAME = "/team_game.php?game_id=GGG&feed_type=TT&team_id=EE&user=OMO_USER&psw=OMO_PASSWORD"

            Dim nodoNieto As XmlNodeList
            Dim nT, mT As Int16
            Dim strTmp As String

            nodoNieto = nodoHijo.Item(n).ChildNodes
            mT = nodoNieto.Count - 1
            For nT = 0 To mT
                ' Children without an ID attribute, such as comments, are skipped. Unknown IDs are
                ' ignored.
                If nodoNieto.Item(nT).SelectSingleNode("@ID") Is Nothing Then Continue For
                strTmp = Trim(nodoNieto.Item(nT).SelectSingleNode("@ID").Value)
                Select Case strTmp
                    ' A recognised ID must carry a URI attribute; its trimmed value replaces the
                    ' whole template.
                    Case "COM" : strOMO.OMO_COMPE = Trim(nodoNieto.Item(nT).SelectSingleNode("@URI").Value)
                    Case "PAR" : strOMO.OMO_PARTIDO = Trim(nodoNieto.Item(nT).SelectSingleNode("@URI").Value)
                    Case "EQU" : strOMO.OMO_EQUIPO = Trim(nodoNieto.Item(nT).SelectSingleNode("@URI").Value)
                    Case "LAN" : strOMO.OMO_IDIOMA = Trim(nodoNieto.Item(nT).SelectSingleNode("@URI").Value)
                    Case "TGA" : strOMO.OMO_TEAM_GAME = Trim(nodoNieto.Item(nT).SelectSingleNode("@URI").Value)
                End Select
            Next nT

        Next n

        nodoHijo = Nothing
        Configfile = Nothing
    End Sub

    ''' <summary>
    ''' Builds the path one segment at a time from its root, creating each missing directory. An
    ''' exception on one segment is swallowed so later segments are still attempted. For
    ''' "c:\Drasara\Tenis\" the segments are "Drasara", "Tenis" and a trailing empty one, giving
    ''' c:\Drasara, c:\Drasara\Tenis and c:\Drasara\Tenis\ in turn.
    ''' </summary>
    Sub CrearDirectoriosNecesarios(ByVal path As String)
        Dim RootDirectory As String 'Directorio raíz donde se crearán los subdirectorio
        Dim DirectoryPath As String 'Ruta de directorio a crear partiendo del directorio raíz
        Dim Directories() As String 'Array donde se guardan los nombres de los directorios a crear
        Dim directorioTotal As String ''Ruta de directorio a crear 
        Dim SeparatorPosition As Short
        Dim slash As String = "\" 'Separador de directorios de la ruta

        'Examine path to see if it is a UNC path:
        DirectoryPath = ""
        RootDirectory = ""
        ' For "\\srv\share", InStr returns 1, so the root is "\" and the rest "srv\share". The
        ' loop then rebuilds "\\srv" by prefixing another separator.
        SeparatorPosition = InStr(path, slash & slash)
        If SeparatorPosition <> 0 Then
            RootDirectory = Mid(path, 1, SeparatorPosition)
            DirectoryPath = Mid(path, SeparatorPosition + 2)
        End If
        'Split the directories of path into the array Directories():
        SeparatorPosition = InStr(path, ":")
        ' Runs after the UNC check and overrides its root whenever the path also contains a colon.
        If SeparatorPosition <> 0 Then
            ' For "c:\Drasara\Tenis\" the root is "c:" and the rest "Drasara\Tenis\". Mid skips
            ' the character after the colon, assuming it is a backslash.
            RootDirectory = Mid(path, 1, SeparatorPosition)
            DirectoryPath = Mid(path, SeparatorPosition + 2)
        End If
        Directories = Split(DirectoryPath, slash)
        directorioTotal = RootDirectory
        For SeparatorPosition = 0 To UBound(Directories)
            directorioTotal = directorioTotal & slash & Directories(SeparatorPosition)
            Try
                If My.Computer.FileSystem.DirectoryExists(directorioTotal) = False Then
                    My.Computer.FileSystem.CreateDirectory(directorioTotal)
                End If
            Catch ex As Exception
            End Try
        Next SeparatorPosition
    End Sub


    ''' <summary>
    ''' Set by BajarRankingTemporada from AdivinarTipoFeed, then read by CargarRanking to pick the
    ''' root element and by GetIdJugador to pick the id column.
    ''' </summary>
    Public TenisTipoFeed As Integer
    Public Const TENIS_TIPO_FEED_ABELSON As Integer = 1
    Public Const TENIS_TIPO_FEED_STATS As Integer = 2
    Public Const TENIS_TIPO_FEED_DESCONOCIDO As Integer = 0

    Public Const DIRECTORIO_TENIS As String = "\Drasara\Tenis\"
    ''' <summary>
    ''' For competition 5 and season 7 the two replacements give "Ranking-5-7.xml".
    ''' </summary>
    Public Const TAB15_NAME As String = "Ranking_CCC_SSSS.xml"
    ''' <summary>
    ''' Shared by the three loader functions; each one creates a fresh instance and clears it after
    ''' use.
    ''' </summary>
    Private XmlFileEv As XmlDocument
    ''' <summary>
    ''' Returns the ranking date from CargarRanking. It returns "" without touching the grid if the
    ''' download fails, and "" if saving, detection or loading throws.
    ''' </summary>
    Public Function BajarRankingTemporada(dgv1 As DataGridView, idCompeElvitraRanking As Integer, idSeason As Integer) As String
        OMO_Sacar_Configuracion()
        BajarRankingTemporada = ""
        Dim rutaPartidos As String
        Dim PathXmlEvento As String
        Dim rcode As String = ""
        Try
            If My.Computer.FileSystem.DirectoryExists("c:" & DIRECTORIO_TENIS) = False Then
                My.Computer.FileSystem.CreateDirectory("c:" & DIRECTORIO_TENIS)
            End If
        Catch ex As Exception

        End Try
        rutaPartidos = "c:" & DIRECTORIO_TENIS
        CrearDirectoriosNecesarios(rutaPartidos)
        ' The competition template is a path and query appended to the base URL.
        PathXmlEvento = strOMO.OMO_URL + strOMO.OMO_COMPE

        ' Binary comparison makes the tokens case sensitive. For example, competition=CCC with
        ' idCompeElvitraRanking 5 becomes competition=5.
        PathXmlEvento = Replace(PathXmlEvento, "=CCC", "=" & Trim(idCompeElvitraRanking), 1, -1, CompareMethod.Binary)
        PathXmlEvento = Replace(PathXmlEvento, "=SSSS", "=" & Trim(idSeason), 1, -1, CompareMethod.Binary)
        ' This function always requests feed type TAB15.
        PathXmlEvento = Replace(PathXmlEvento, "=TT", "=TAB15", 1, -1, CompareMethod.Binary)
        PathXmlEvento = Replace(PathXmlEvento, "OMO_USER", strOMO.OMO_User, 1, -1, CompareMethod.Binary)
        PathXmlEvento = Replace(PathXmlEvento, "OMO_PASSWORD", strOMO.OMO_Password, 1, -1, CompareMethod.Binary)
        Dim strNombreXmlRanking As String
        strNombreXmlRanking = Replace(TAB15_NAME, "_SSSS", "-" & Trim(idSeason), 1, -1, CompareMethod.Binary)
        strNombreXmlRanking = Replace(strNombreXmlRanking, "_CCC", "-" & Trim(idCompeElvitraRanking), 1, -1, CompareMethod.Binary)
        Dim rutaFicheroXml As String
        rutaFicheroXml = rutaPartidos + strNombreXmlRanking

        Try
            XmlFileEv = New XmlDocument
            ' XmlDocument.Load with a URL fetches the document over HTTP.
            XmlFileEv.Load(PathXmlEvento)
        Catch exx As Exception
            Exit Function
        End Try
        Try
            ' Later steps read this saved copy rather than the remote document; the file is
            ' overwritten on every call.
            XmlFileEv.Save(rutaFicheroXml)
            XmlFileEv = Nothing
            ' Must come before CargarRanking, because both CargarRanking and GetIdJugador branch
            ' on TenisTipoFeed.
            TenisTipoFeed = AdivinarTipoFeed(rutaFicheroXml)
            rcode = CargarRanking(dgv1, rutaFicheroXml)
        Catch exx As Exception
        End Try
        BajarRankingTemporada = rcode
    End Function

    ''' <summary>
    ''' Returns TENIS_TIPO_FEED_DESCONOCIDO only when the file cannot be loaded. Otherwise it
    ''' returns STATS if the rankings path queried below exists and ABELSON in every other case,
    ''' including a document with neither root.
    ''' </summary>
    Function AdivinarTipoFeed(ByVal szNombreXmlRanking As String)
        AdivinarTipoFeed = TENIS_TIPO_FEED_DESCONOCIDO
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szNombreXmlRanking)
        Catch exx As Exception
            Exit Function
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("statsperform_feed/rankings")
            If XmlEvents.Count = 0 Then
                AdivinarTipoFeed = TENIS_TIPO_FEED_ABELSON
            Else
                AdivinarTipoFeed = TENIS_TIPO_FEED_STATS
            End If

            XmlFileEv = Nothing

        Catch exx As Exception
            MsgBox(exx.ToString, MsgBoxStyle.Critical, "Atención")
        Finally
        End Try


    End Function
    ''' <summary>
    ''' These node lists hold results from the most recent parse and are overwritten by each call.
    ''' </summary>
    Private XmlEvents As XmlNodeList = Nothing
    Private XmlJug As XmlNodeList = Nothing
    Private XmlData As XmlNodeList = Nothing
    ''' <summary>
    ''' One ranking row kept as strings. strPtoRank is a single shared instance, overwritten for
    ''' each player and never cleared between rows.
    ''' </summary>
    Structure STR_PTO_RANKING

        Dim Pto As String
        Dim Puntos As String
        Dim Var As String
        Dim idJugador As String
        Dim idJugadorElvitra As String
        Dim nbJugador As String
        Dim nbJugadorElvitra As String

    End Structure
    Public strPtoRank As STR_PTO_RANKING
    ''' <summary>
    ''' The grid is cleared first, so a file that fails to load leaves it empty and returns "". With
    ''' TenisTipoFeed unknown, nod stays "" and the query becomes "/rankings", which matches only a
    ''' root element of that name.
    ''' </summary>
    Function CargarRanking(dgv1 As DataGridView, szNombreXmlRanking As String) As String
        CargarRanking = ""
        Dim nod As String
        Dim ix As Integer
        Dim fechaActualizado As String = ""
        dgv1.Rows.Clear()

        nod = ""
        Select Case TenisTipoFeed
            Case TENIS_TIPO_FEED_ABELSON : nod = "abelsoninfo_feed"
            Case TENIS_TIPO_FEED_STATS : nod = "statsperform_feed"
        End Select
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szNombreXmlRanking)
        Catch exx As Exception
            Exit Function
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes(nod & "/rankings")
            If XmlEvents.Count > 0 Then
                ' Only the first rankings element is read, and its date attribute becomes the
                ' return value.
                fechaActualizado = Trim(XmlEvents(0).SelectSingleNode("@date").Value)

                XmlJug = XmlEvents(0).SelectNodes("ranking")
                For nroJug As Integer = 0 To XmlJug.Count - 1
                    ' Each ranking element must carry rank, rank_change and points attributes.
                    strPtoRank.Pto = Trim(XmlJug(nroJug).SelectSingleNode("@rank").Value)
                    strPtoRank.Var = Trim(XmlJug(nroJug).SelectSingleNode("@rank_change").Value)
                    strPtoRank.Puntos = Trim(XmlJug(nroJug).SelectSingleNode("@points").Value)
                    XmlData = XmlJug(nroJug).SelectNodes("player")
                    ' A ranking with no player child keeps the previous row's id and name in
                    ' strPtoRank.
                    If XmlData.Count > 0 Then
                        strPtoRank.idJugadorElvitra = Trim(XmlData(0).SelectSingleNode("@id").Value)
                        ' nbJugadorElvitra has to be set before GetIdJugador, which falls back to it
                        ' when no database row matches.
                        strPtoRank.nbJugadorElvitra = Trim(XmlData(0).SelectSingleNode("@display_name").Value)
                        strPtoRank.idJugador = GetIdJugador(strPtoRank.idJugadorElvitra)
                    End If

                    ' Column map: 0 rank, 1 name, 2 points, 3 change, 9 player id; columns 4 and 5
                    ' are blanked and 6 to 8 are not touched, so the grid needs at least ten
                    ' columns.
                    dgv1.Rows.Add()
                    ix = dgv1.Rows.Count - 1

                    dgv1.Item(9, ix).Value = Trim(strPtoRank.idJugador)
                    dgv1.Item(0, ix).Value = Trim(strPtoRank.Pto)
                    dgv1.Item(1, ix).Value = Trim(strPtoRank.nbJugador)
                    dgv1.Item(2, ix).Value = Trim(strPtoRank.Puntos)
                    dgv1.Item(3, ix).Value = Trim(strPtoRank.Var)
                    dgv1.Item(4, ix).Value = ""
                    dgv1.Item(5, ix).Value = ""

                Next nroJug
            End If
            XmlFileEv = Nothing

        Catch exx As Exception
            MsgBox(exx.ToString, MsgBoxStyle.Critical, "Atención")
        Finally
        End Try
        CargarRanking = fechaActualizado
    End Function

    ''' <summary>
    ''' Looks the player up in sports 12 and 112, matching against idJugadorElvitra for ABELSON
    ''' feeds and idJugadorGsm for STATS feeds. It also sets strPtoRank.nbJugador, which
    ''' CargarRanking writes to column 1. A query error shows a message and returns -1 without
    ''' changing the name.
    ''' </summary>
    Public Function GetIdJugador(idJugadorElvitraStats As Integer) As Integer
        GetIdJugador = -1
        Dim sqltmp As String = "SELECT idJugador, nbJugador FROM Jugadores "
        sqltmp = sqltmp & " WHERE idDeporte IN (12, 112)"
        Select Case TenisTipoFeed
            Case TENIS_TIPO_FEED_ABELSON : sqltmp = sqltmp & "   AND idJugadorElvitra= " & Trim(idJugadorElvitraStats)
            Case TENIS_TIPO_FEED_STATS : sqltmp = sqltmp & "   AND idJugadorGsm= " & Trim(idJugadorElvitraStats)
        End Select

        Dim TBLtmp As New DataTable
        Try
            Dim dataAdapter As New System.Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            dataAdapter.Fill(TBLtmp)
            dataAdapter.Dispose()
        Catch sqlEx As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & sqlEx.ToString)
            Exit Function
        End Try
        If TBLtmp.Rows.Count > 0 Then
            ' If several rows match, the first one returned is used.
            GetIdJugador = TBLtmp.Rows(0).Item("idJugador")
            strPtoRank.nbJugador = Trim(TBLtmp.Rows(0).Item("nbJugador"))
        Else
            GetIdJugador = -1
            ' With no match the id is -1 and the feed's display name is shown instead.
            strPtoRank.nbJugador = strPtoRank.nbJugadorElvitra
        End If

        TBLtmp = Nothing
    End Function

End Module

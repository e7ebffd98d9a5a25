' Downloads the per-team season statistics XML (the F30 feed) for one competition and stores
' player and team totals in MySQL tables through ADODB. DET_F30 takes an optional comma-separated
' team list from the EQUIPOS parameter, and the competition row is looked up.
' ActualizarEstadisticasCompeticionDesdeF30 then builds a URL for each selected team, saves the
' downloaded document on the server drive and hands the saved path to CargarArchivoF30.
' CargarArchivoF30 upserts one Palmares_Jugadores row per mapped player and one
' Palmares_Estadisticas_Equipos row for the team, mixing feed values with counts from Calendario.
' The module-level XML fields and the shared strEst structure are overwritten for each team and
' player, so these calls must run one at a time and in this order.
Option Strict Off
Option Explicit On
Imports System.Xml

Module Modulos_EstadisticasF30
    ''' <summary>
    ''' Holds the document being worked on. It is first the downloaded feed in
    ''' ActualizarEstadisticasCompeticionDesdeF30, then the copy that CargarArchivoF30 reloads from
    ''' disk, which replaces it.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Reused first for the Player node list and afterwards for the team-level Stat list, and
    ''' cleared between those uses.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    ''' <summary>
    ''' CurrentTeamOnly children of the player currently being read.
    ''' </summary>
    Dim XmlJug As XmlNodeList
    ''' <summary>
    ''' Stat nodes being read for the current player, taken either from CurrentTeamOnly or from
    ''' Player itself.
    ''' </summary>
    Dim XmlData As XmlNodeList

    ''' <summary>
    ''' Looks for the first array_PARAM entry whose key, trimmed and upper-cased, is EQUIPOS, and
    ''' takes the text after the first '=' as the team list. For example, 'equipos = 3,7' yields '
    ''' 3,7'. Without such an entry sEquipos stays Nothing, which VB compares equal to an empty
    ''' string, so every team of the competition is processed.
    ''' </summary>
    Public Function DET_F30(ByRef sMensaje) As Short
        Dim i As Short
        Dim aux() As String
        Dim sEquipos As String = Nothing

        ' The return value is set to 0 here and no later line changes it.
        DET_F30 = 0

        For i = 0 To Datos_DLL.array_PARAM.Length - 1
            aux = Split(Datos_DLL.array_PARAM(i), "=")

            Select Case Trim(UCase(aux(0)))
                Case "EQUIPOS"
                    sEquipos = aux(1)
                    ' Only the first EQUIPOS entry counts; any later ones are never read.
                    Exit For
            End Select
        Next i

        sMensaje = ""

        ' Errors caught per team inside the called routines are logged; they are not reported
        ' through sMensaje or the return value.
        ActualizarEstadisticasDeUnaCompeticionVariosEquipos(Datos_Param.iCom, sEquipos)
    End Function

    ''' <summary>
    ''' Loads idCompeUnico, idCompeElvitra, idTipoCompe and Temporada for the competition and
    ''' forwards them. When no Competiciones row matches, nothing is logged or imported.
    ''' </summary>
    Public Sub ActualizarEstadisticasDeUnaCompeticionVariosEquipos(ByVal idCompe As Integer, ByVal sEquipos As String)
        Dim bdMySqlTmp As ADODB.Connection
        Dim rs As New ADODB.Recordset
        Dim szSQL As String

        ' Works on the shared bdMySQL connection, which is neither opened nor closed here, so the
        ' caller owns its lifetime.
        bdMySqlTmp = bdMySQL

        szSQL = "SELECT idCompe, idCompeUnico, idCompeElvitra, idTipoCompe, Temporada FROM Competiciones WHERE "
        szSQL = szSQL & " idCompe = " & Trim(idCompe)
        rs.Open(szSQL, bdMySqlTmp)
        If Not rs.EOF Then
            WriteLog("Importando estadistcias, Competición: " & Trim(rs.Fields("idCompe").Value) &
                   " Temporada: " & Trim(rs.Fields("Temporada").Value) &
                   ", idCompeUnico = " & Trim(rs.Fields("idCompeUnico").Value) &
                   " Equipos: " & sEquipos)

            ActualizarEstadisticasCompeticionDesdeF30(bdMySqlTmp, rs.Fields("idCompe").Value, rs.Fields("idCompeUnico").Value, rs.Fields("idCompeElvitra").Value, rs.Fields("idTipoCompe").Value, rs.Fields("Temporada").Value, sEquipos)
        End If

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Exits at once when the competition has no positive Elvitra id. Otherwise it refreshes the
    ''' URL template, reads the Elvitra season and walks every team of the competition in
    ''' EquiposTemporadas. It keeps only the teams listed in sEquipos, or all of them when the list
    ''' is empty. For each kept team the feed is downloaded, saved to disk and parsed from the saved
    ''' copy; a failure for one team is logged and the loop goes on with the next.
    ''' </summary>
    Public Sub ActualizarEstadisticasCompeticionDesdeF30(ByVal bdMySqlTmp As ADODB.Connection _
                                            , ByVal lidCompe As Integer _
                                            , ByVal lidCompeUnico As Integer _
                                            , ByVal lidCompeElvitra As Integer _
                                            , ByVal iTipoCompe As Short _
                                            , ByVal idYear As Short _
                                            , ByVal sEquipos As String)
        Dim ok As Boolean
        Dim i As Short
        Dim szSQL As String
        Dim idSeasonElvitra As Integer

        Dim rsFX As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim aux() As String

        ' The split runs before the early exit, whether or not a list was given; its result is
        ' used only when sEquipos is not empty.
        aux = Split(sEquipos, ",")

        If lidCompeElvitra <= 0 Then Exit Sub

        Leer_URL_Equipo()

        ' A missing competition row leaves the season id at 0, and that 0 is still substituted
        ' into the URL and the file name.
        szSQL = "SELECT idSeasonElvitra FROM Competiciones WHERE idCompe = " & Trim(lidCompe)

        rs = New ADODB.Recordset
        rs.Open(szSQL, bdMySqlTmp)
        If Not rs.EOF Then
            idSeasonElvitra = rs.Fields("idSeasonElvitra").Value
        Else
            idSeasonElvitra = 0
        End If
        rs.Close()
        rs = Nothing

        ' The join on idEquipo leaves out season entries whose team has no Equipos row.
        szSQL = "SELECT EQT.*, EQ.idEquipoElvitra, EQ.idEquipo FROM EquiposTemporadas as EQT, Equipos as EQ"
        szSQL = szSQL & " WHERE EQT.idCompe = " & Trim(lidCompe)
        szSQL = szSQL & " AND  EQT.idEquipo = EQ.idEquipo"

        rsFX = New ADODB.Recordset
        rsFX.Open(szSQL, bdMySqlTmp)
        Do While Not rsFX.EOF
            If sEquipos <> "" Then
                ok = False

                ' Each list entry and the team id are compared as trimmed text, so ' 7' in the
                ' list matches team 7. The loop keeps scanning after a match, which does not
                ' change the result.
                For i = 0 To UBound(aux)
                    If Trim(Trim(rsFX.Fields("idEquipo").Value)) = Trim(aux(i)) Then
                        ok = True
                    End If
                Next i
            Else
                ok = True
            End If

            If ok = True Then
                Dim szURL As String = ElvitraURLEquipo
                Dim szFileName As String
                Dim szDirectorioAcum As String
                Dim szFicheroDest As String

                ' Each Replace substitutes every occurrence of its token in the template set by
                ' Leer_URL_Equipo: CCC becomes the Elvitra competition, SSSS the Elvitra season,
                ' EE the team's Elvitra id and TT the feed type f30.
                szURL = Replace(szURL, "CCC", Trim(lidCompeElvitra))
                szURL = Replace(szURL, "SSSS", Trim(idSeasonElvitra))
                szURL = Replace(szURL, "EE", Trim(rsFX.Fields("idEquipoElvitra").Value))
                szURL = Replace(szURL, "TT", "f30")

                ' The OMO_USER and OMO_PASSWORD tokens are filled with fixed text rather than with
                ' values read from configuration.
                szURL = Replace(szURL, "OMO_USER", "YOUR_ELVITRA_USER")
                szURL = Replace(szURL, "OMO_PASSWORD", "YOUR_ELVITRA_PASSWORD")

                ' Replacing together with the leading hyphen targets only the tokens in the name.
                ' With competition 12, season 34 and team 56 the result is
                ' seasonstats-12-34-56.xml.
                szFileName = "seasonstats-CCC-SSSS-EE.xml"
                szFileName = Replace(szFileName, "-CCC", "-" & Trim(lidCompeElvitra))
                szFileName = Replace(szFileName, "-SSSS", "-" & Trim(idSeasonElvitra))
                szFileName = Replace(szFileName, "-EE", "-" & Trim(rsFX.Fields("idEquipoElvitra").Value))

                ' Cargo el archivo ev
                Try
                    XmlFileEv = New XmlDocument()
                    ' XmlDocument.Load accepts a URL, so the HTTP fetch and the parse both happen
                    ' in this one call. A network error and malformed XML both land in the Catch.
                    XmlFileEv.Load(szURL)

                Catch ex As Exception
                    WriteLog("ActualizarEstadisticasCompeticionDesdeF30: No se ha podido cargar el archivo: " & szURL & ". Err:" & ex.ToString)
                    ' MoveNext must come before Continue Do. Continue Do jumps past the MoveNext
                    ' at the bottom of the loop, so without this line the same row would be
                    ' fetched forever.
                    rsFX.MoveNext()
                    Continue Do
                End Try


                ' Salvamos el archivo

                szFicheroDest = ""

                Try
                    ' The relative folder pads the Elvitra competition id to five digits; for
                    ' example, 12 gives Drasara\elvitra\Xml\00012\F30\. CrearDirectoriosNecesarios
                    ' receives the drive and the relative path separately, before they are joined
                    ' on the next lines.
                    szDirectorioAcum = "Drasara\elvitra\Xml\" & String.Format("{0:00000}", lidCompeElvitra) & "\F30\"

                    CrearDirectoriosNecesarios(Datos_DLL.Unidad_Servidor, szDirectorioAcum)

                    szDirectorioAcum = Datos_DLL.Unidad_Servidor & "\" & szDirectorioAcum


                    szFicheroDest = szDirectorioAcum & szFileName

                    ' Saving before parsing means CargarArchivoF30 reads the on-disk copy. A
                    ' repeat run for the same competition, season and team overwrites the same
                    ' file.
                    XmlFileEv.Save(szFicheroDest)

                    XmlEvents = Nothing

                    ' This call sits inside the Try, so any exception it raises, such as
                    ' non-numeric pass text or a database error, reaches the Catch below and is
                    ' logged as a save failure for this file.
                    CargarArchivoF30(bdMySqlTmp _
                               , lidCompe _
                               , lidCompeUnico _
                               , lidCompeElvitra _
                               , iTipoCompe _
                               , idYear _
                               , szFicheroDest _
                               , rsFX.Fields("idEquipo").Value)


                Catch ex As Exception
                    WriteLog("ActualizarEstadisticasCompeticionDesdeF30: No se ha podido salvar el archivo: " & szFicheroDest & ". Err:" & ex.ToString)
                End Try

            End If

            rsFX.MoveNext()
        Loop

        rsFX.Close()
        rsFX = Nothing
    End Sub

    ''' <summary>
    ''' La plantilla de la URL del feed F30 (Configuracion/OMO/URL_EQUIPO de CFG_MYSQL_CONNECTION.Xml);
    ''' sin ese nodo queda la de ElvitraURLEquipo.
    ''' </summary>
    Private Sub Leer_URL_Equipo()
        ' If reading or parsing the configuration fails, only the message is logged, and the
        ' template keeps whatever value it already held, including one set by an earlier call.
        Dim xmlCfg As New XmlDocument
        Dim xmlNodo As XmlNode
        Try
            xmlCfg.Load(Datos_DLL.Unidad_Servidor & DIR_CONFIG & FICHERO_CONFIG)
            xmlNodo = xmlCfg.SelectSingleNode("Configuracion/OMO/URL_EQUIPO")
            If Not xmlNodo Is Nothing Then ElvitraURLEquipo = Trim(xmlNodo.InnerText)
        Catch ex As Exception
            WriteLog("Leer_URL_Equipo: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reparses the saved feed and writes two kinds of rows: one Palmares_Jugadores row per player
    ''' that maps to a local id, then one Palmares_Estadisticas_Equipos row for idEquipo. Both
    ''' writes are upserts keyed by team, year and idCompeUnico, with the player added to the key
    ''' for player rows. A rerun therefore overwrites the stored figures instead of adding to them.
    ''' </summary>
    Public Sub CargarArchivoF30(ByVal bdMySqlTmp As ADODB.Connection _
                         , ByVal lidCompe As Integer _
                         , ByVal lidCompeUnico As Integer _
                         , ByVal lidCompeElvitra As Integer _
                         , ByVal iTipoCompe As Short _
                         , ByVal idYear As Short _
                         , ByVal szF30 As String _
                         , ByVal idEquipo As Integer)
        Dim ok As Boolean
        Dim indiceC As Short
        Dim idEquipoElvitra As Integer
        Dim idJugadorElvitra As Integer
        Dim idJugador As Integer
        Dim i As Short
        Dim strSQL As String
        Dim rs As ADODB.Recordset
        Dim szKey As String
        ' Running total of the players' Saves Made values; it later becomes the team's NPA.
        Dim NumPortEnc As Integer

        ' Cargo el archivo ev
        Try
            XmlFileEv = New XmlDocument()
            XmlFileEv.Load(szF30)
        Catch ex As Exception
            WriteLog("CargarArchivoF30: No se ha podido cargar el archivo: " & szF30 & ". Err:" & ex.ToString)
            ' A load failure leaves both tables untouched for this team.
            Exit Sub
        End Try

        ' Returns 0 when Equipos has no row for the team, and that 0 is then stored as
        ' idEquipoElvitra on any new row.
        idEquipoElvitra = GetIdEquipoElvitra(idEquipo)

        XmlEvents = XmlFileEv.SelectNodes("SeasonStatistics/Team/Player")

        NumPortEnc = 0

        ' Cargo los valores estadisticos de cada jugador
        For indiceC = 0 To XmlEvents.Count - 1
            ' If @player_id is missing, SelectSingleNode returns Nothing and the .Value access
            ' throws outside any Try in this routine.
            idJugadorElvitra = Trim(XmlEvents(indiceC).SelectSingleNode("@player_id").Value)

            Try
                ' A player with a CurrentTeamOnly element takes its stats from the first such
                ' element; otherwise the Stat children of Player itself are used.
                XmlJug = XmlEvents(indiceC).SelectNodes("CurrentTeamOnly")

                If XmlJug.Count = 0 Then
                    ok = False
                Else
                    ok = True
                End If
            Catch ex As Exception
                ok = False
            End Try

            If ok = True Then
                XmlData = XmlJug.Item(0).SelectNodes("Stat")
            Else
                XmlData = XmlEvents(indiceC).SelectNodes("Stat")
            End If


            ' Zeroing is needed for each player because NTP and NPB are built by addition across
            ' several stats, and every other field is set only when its stat is present. Without
            ' it, one player's figures would carry over into the next.
            ResetStrEstadisticasJG()

            For i = 0 To XmlData.Count - 1
                szKey = Trim(XmlData.Item(i).SelectSingleNode("@name").Value)

                Select Case szKey
                    Case "Saves Made"
                        strEst.NPA = Trim(XmlData.Item(i).InnerText)
                        ' The total grows before the player is matched to a local id, so the saves
                        ' of unmapped players still count toward the team figure.
                        NumPortEnc = NumPortEnc + strEst.NPA

                        ' -----------------------------------------------------------------------------------------------
                        ' NOTA: Minutos jugados, puede que incluya la prorroga de fase de grupos. Sin comprobar.

                    Case "Time Played" : strEst.NMJ = Trim(XmlData.Item(i).InnerText)
                    Case "Games Played" : strEst.NPJ = Trim(XmlData.Item(i).InnerText)
                        ' No tiene asociado jugada (minuto de la jugada). Era necesario y útil??
                    Case "Substitute Off" : strEst.NVC = Trim(XmlData.Item(i).InnerText)
                    Case "Substitute On" : strEst.NVE = Trim(XmlData.Item(i).InnerText)
                        'No tiene jugada (minuto) asociada
                    Case "Starts" : strEst.NPT = Trim(XmlData.Item(i).InnerText)


                    Case "Total Fouls Conceded" : strEst.NFC = Trim(XmlData.Item(i).InnerText)
                    Case "Total Fouls Won" : strEst.NFR = Trim(XmlData.Item(i).InnerText)
                        ' Tarjetas
                    Case "Yellow Cards" : strEst.NTA = Trim(XmlData.Item(i).InnerText)
                        ' ===========================================================================================================
                    Case "Total Red Cards" : strEst.NTR = Trim(XmlData.Item(i).InnerText)

                    Case "Foul Won Penalty" : ' No lo tenemos

                        ' TEMA GOLES A FAVOR Y GOLES ENCAJADOS
                    Case "Goals" : strEst.NGF = Trim(XmlData.Item(i).InnerText)
                    Case "Goals Conceded" : strEst.NGC = Trim(XmlData.Item(i).InnerText)
                    Case "Penalties Conceded" : strEst.NPC = Trim(XmlData.Item(i).InnerText)
                    Case "Penalties Taken" : strEst.NPR = Trim(XmlData.Item(i).InnerText)
                        ' Faltas y tarietas (Eventos)
                        ' -------------------------------------------------------------------
                    Case "Total Shots" : strEst.NRT = Trim(XmlData.Item(i).InnerText)


                    Case "Goal Assists" : strEst.NAG = Trim(XmlData.Item(i).InnerText)


                    ' NTP sums Total Passes and all four cross and corner counts; NPB sums
                    ' successful passes and both successful cross counts. For example, 300 passes,
                    ' 5 and 3 successful crosses and 7 and 4 unsuccessful give NTP 319, and 250
                    ' successful passes give NPB 258. CShort throws on non-numeric text and on
                    ' values above 32767.
                    Case "Total Passes" : strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(i).InnerText))
                    ' Both spellings of the label, with and without the inner spaces, are
                    ' accepted.
                    Case "Total Successful Passes (Excl Crosses & Corners)", "Total Successful Passes ( Excl Crosses & Corners )" : strEst.NPB = strEst.NPB + CShort(Trim(XmlData.Item(i).InnerText))


                    ' These labels are recognised but store nothing, which has the same result as
                    ' a label not listed at all.
                    Case "Assists (Intentional)" : ' Creo que to dos los pases son interndiaos (no lanzamientos de saque de puerta o pelota a jugador.
                    Case "Clean Sheets" : ' Pases largos
                    Case "Successful Crosses & Corners" : strEst.NPB = strEst.NPB + CShort(Trim(XmlData.Item(i).InnerText)) : strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(i).InnerText))
                    Case "Successful Crosses open play" : strEst.NPB = strEst.NPB + CShort(Trim(XmlData.Item(i).InnerText)) : strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(i).InnerText))
                    Case "Shots On Target (inc goals)", "Shots On Target ( inc goals )" : strEst.NRP = Trim(XmlData.Item(i).InnerText)
                    Case "Unsuccessful Crosses & Corners" : strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(i).InnerText))
                    Case "Unsuccessful Crosses open play" : strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(i).InnerText))

                    Case "Interceptions" : strEst.NIN = Trim(XmlData.Item(i).InnerText)
                    Case "Total Clearances" : strEst.NDE = Trim(XmlData.Item(i).InnerText)
                End Select
            Next i

            ' A player without a Jugadores row for their Elvitra id is skipped after the stats
            ' have been parsed, and nothing is written for them.
            idJugador = GetIdJugadorGs(idJugadorElvitra)
            If idJugador = 0 Then Continue For

            ' idTipoProtagonista = 6 is part of the player-row key, both in this lookup and on
            ' insert.
            strSQL = "SELECT *  FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
            strSQL = strSQL & " AND idProtagonista = " & Trim(idJugador)
            strSQL = strSQL & " AND idEquipo = " & Trim(idEquipo)
            strSQL = strSQL & " AND Year = " & Trim(idYear)
            strSQL = strSQL & " AND idCompeUnico = " & Trim(lidCompeUnico)

            rs = New ADODB.Recordset
            ' A dynamic, optimistic cursor is used so that AddNew and the field writes can be
            ' saved with Update.
            rs.Open(strSQL, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' On insert, the key fields are set, along with idEquipoElvitra, idCompeElvitra,
            ' idTitulo 0 and Pais ZZZ. An existing row keeps those values and only its statistics
            ' change.
            If rs.EOF Then
                rs.AddNew()

                rs.Fields("idTipoProtagonista").Value = 6
                rs.Fields("idProtagonista").Value = idJugador
                rs.Fields("idEquipo").Value = idEquipo
                rs.Fields("Year").Value = idYear
                rs.Fields("idCompeUnico").Value = lidCompeUnico
                rs.Fields("idEquipoElvitra").Value = idEquipoElvitra
                rs.Fields("idCompeElvitra").Value = lidCompeElvitra

                rs.Fields("idTitulo").Value = 0
                rs.Fields("Pais").Value = "ZZZ"
            End If

            ' Every statistic is overwritten with this run's value, including zeros for stats the
            ' feed did not contain.
            rs.Fields("NPJ").Value = strEst.NPJ
            rs.Fields("NGF").Value = strEst.NGF
            rs.Fields("NGC").Value = strEst.NGC

            rs.Fields("NMJ").Value = strEst.NMJ
            ' NMT and NMS are zeroed by the reset and no stat label fills them, so they are always
            ' written as 0 here.
            rs.Fields("NMT").Value = strEst.NMT
            rs.Fields("NMS").Value = strEst.NMS

            rs.Fields("NAG").Value = strEst.NAG
            rs.Fields("NTA").Value = strEst.NTA
            rs.Fields("NTR").Value = strEst.NTR

            rs.Fields("NRT").Value = strEst.NRT
            rs.Fields("NVC").Value = strEst.NVC
            rs.Fields("NVE").Value = strEst.NVE

            rs.Fields("NRP").Value = strEst.NRP
            rs.Fields("NTP").Value = strEst.NTP
            rs.Fields("NPB").Value = strEst.NPB

            rs.Fields("NDE").Value = strEst.NDE
            rs.Fields("NIN").Value = strEst.NIN

            rs.Fields("NPA").Value = strEst.NPA

            rs.Fields("NFC").Value = strEst.NFC
            ' The column names differ from the strEst names here: NFF takes NFR, and NPF below
            ' takes NPR.
            rs.Fields("NFF").Value = strEst.NFR
            rs.Fields("NPC").Value = strEst.NPC
            rs.Fields("NPF").Value = strEst.NPR

            rs.Fields("NPT").Value = strEst.NPT

            ' Stamps the row with AUTOMATICO-, the current date as yyyy-MM-dd, -T and the current
            ' time of day.
            rs.Fields("usrModif").Value = "AUTOMATICO-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString
            rs.Update()
            rs.Close()
            rs = Nothing

        Next indiceC

        ' ----------------------------------------------------------------
        ' Datos Generales del Logro
        ' ----------------------------------------------------------------
        Try
            XmlData = Nothing
            XmlEvents = Nothing
        Catch ex As Exception

        End Try

        ' Team-level Stat nodes sit directly under Team, beside the Player nodes.
        XmlEvents = XmlFileEv.SelectNodes("SeasonStatistics/Team/Stat")

        ' When team stats are present, strEst is zeroed again before parsing. Otherwise every
        ' strEst field later written to the team row is set to -1, and NumPortEnc is set to -1 as
        ' well so that NPA also becomes -1.
        If XmlEvents.Count > 0 Then
            ResetStrEstadisticasEQ()

            For i = 0 To XmlEvents.Count - 1
                szKey = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)

                Select Case szKey
                    ' This uses the same label mapping as the player loop. NPJ and NGF are parsed
                    ' but not written from strEst, because the team row takes those two from
                    ' Calendario.
                    Case "Games Played" : strEst.NPJ = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Fouls Conceded" : strEst.NFC = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Fouls Won" : strEst.NFR = Trim(XmlEvents.Item(i).InnerText)
                    Case "Yellow Cards" : strEst.NTA = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Red Cards" : strEst.NTR = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Clearances" : strEst.NDE = Trim(XmlEvents.Item(i).InnerText)


                    Case "Clean Sheets" : ' No tiene jugador asociado ni el min de la jugada.

                        ' TEMA GOLES A FAVOR Y GOLES ENCAJADOS
                    Case "Goals" : strEst.NGF = Trim(XmlEvents.Item(i).InnerText)
                    Case "Goals Conceded" : strEst.NGC = Trim(XmlEvents.Item(i).InnerText)
                    Case "Foul Won Penalty" : ' No lo tenemos
                    Case "Penalties Conceded" : strEst.NPC = Trim(XmlEvents.Item(i).InnerText)
                    Case "Penalties Taken" : strEst.NPR = Trim(XmlEvents.Item(i).InnerText)
                        ' Faltas y tarietas (Eventos)
                        ' -------------------------------------------------------------------
                    Case "Total Shots" : strEst.NRT = Trim(XmlEvents.Item(i).InnerText)

                    Case "Shooting Accuracy" : ' No tengo el orden de los tres primeros penales en FX
                    Case "Shots On Target (inc goals)", "Shots On Target ( inc goals )" : strEst.NRP = Trim(XmlEvents.Item(i).InnerText)

                    Case "Headed(Goals)" : ' Como el concepto cabezazos no existen en FX
                    Case "Hit(Woodwork)" : ' Es el lugar del campo en el que a cabo el cabezazo, no existe
                    Case "Possession(Percentage)" : ' No esta en este documento (viene en el anterior)

                    Case "Goal Assists" : strEst.NAG = Trim(XmlEvents.Item(i).InnerText)

                    Case "Total Passes" : strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Total Successful Passes (Excl Crosses & Corners)", "Total Successful Passes ( Excl Crosses & Corners )" : strEst.NPB = strEst.NPB + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Passing(Accuracy)" : ' La calculamos nosotros a este nivel.
                    Case "Offsides" : ' Ahora mismo me da lo mismo

                    Case "Successful Crosses & Corners" : strEst.NPB = strEst.NPB + CShort(Trim(XmlEvents.Item(i).InnerText)) : strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Successful Crosses open play" : strEst.NPB = strEst.NPB + CShort(Trim(XmlEvents.Item(i).InnerText)) : strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Unsuccessful Crosses & Corners" : strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Unsuccessful Crosses open play" : strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))

                    Case "Interceptions" : strEst.NIN = Trim(XmlEvents.Item(i).InnerText)
                    ' The team's own Saves Made value is not read; the players' sum is used
                    ' instead, and the assignment after this block sets it again in either case.
                    Case "Saves Made" : strEst.NPA = NumPortEnc

                    Case "Assists (Intentional)" : ' Creo que to dos los pases son interndiaos (no lanzamientos de saque de puerta o pelota a jugador.

                End Select
            Next i
        Else
            NumPortEnc = -1
            strEst.NGC = -1
            strEst.NAG = -1
            strEst.NTA = -1
            strEst.NTR = -1

            strEst.NRT = -1
            strEst.NRP = -1

            strEst.NTP = -1
            strEst.NPB = -1
            strEst.NDE = -1
            strEst.NIN = -1

            strEst.NPA = -1

            strEst.NFC = -1
            strEst.NFR = -1
            strEst.NPC = -1
            strEst.NPR = -1
        End If

        ' Runs on both branches: NPA gets the summed player saves, or -1 when the feed had no team
        ' Stat nodes.
        strEst.NPA = NumPortEnc

        strSQL = "SELECT * FROM Palmares_Estadisticas_Equipos WHERE"
        strSQL = strSQL & " idEquipo = " & Trim(idEquipo)
        strSQL = strSQL & " AND Year = " & Trim(idYear)
        strSQL = strSQL & " AND idCompeUnico = " & Trim(lidCompeUnico)

        rs = New ADODB.Recordset
        rs.Open(strSQL, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Keyed by team, year and idCompeUnico; only identifiers are set on insert.
        If rs.EOF Then
            rs.AddNew()

            rs.Fields("idEquipo").Value = idEquipo
            rs.Fields("Year").Value = idYear
            rs.Fields("idCompeUnico").Value = lidCompeUnico
            rs.Fields("idEquipoElvitra").Value = idEquipoElvitra
            rs.Fields("idCompeElvitra").Value = lidCompeElvitra
        End If

        ' Per Etapa
        rs.Fields("NPJ").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND (idLoc=" & Trim(idEquipo) & " OR idVis = " & Trim(idEquipo) & ") AND idEstado = 7")
        rs.Fields("NGF").Value = GetSumColumna(bdMySqlTmp, "Calendario", "ResLoc", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND idEstado = 7")
        rs.Fields("NGF").Value = rs.Fields("NGF").Value + GetSumColumna(bdMySqlTmp, "Calendario", "ResVis", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND idEstado = 7")

        ' This goals-against sum (1 in that example) is replaced straight afterwards by the feed's
        ' Goals Conceded, so the stored NGC comes from strEst.
        rs.Fields("NGC").Value = GetSumColumna(bdMySqlTmp, "Calendario", "ResLoc", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND idEstado = 7")
        rs.Fields("NGC").Value = rs.Fields("NGC").Value + GetSumColumna(bdMySqlTmp, "Calendario", "ResVis", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND idEstado = 7")

        'Cogemos las estadisticas generales que vienen en el xml.
        rs.Fields("NGC").Value = strEst.NGC
        rs.Fields("NAG").Value = strEst.NAG
        rs.Fields("NTA").Value = strEst.NTA
        rs.Fields("NTR").Value = strEst.NTR

        rs.Fields("NRT").Value = strEst.NRT
        rs.Fields("NRP").Value = strEst.NRP


        rs.Fields("NTP").Value = strEst.NTP
        rs.Fields("NPB").Value = strEst.NPB

        rs.Fields("NDE").Value = strEst.NDE
        rs.Fields("NIN").Value = strEst.NIN

        rs.Fields("NPA").Value = strEst.NPA

        rs.Fields("NFC").Value = strEst.NFC
        rs.Fields("NFF").Value = strEst.NFR
        rs.Fields("NPC").Value = strEst.NPC
        rs.Fields("NPF").Value = strEst.NPR

        ' Wins count home rows with ResLoc > ResVis plus away rows with ResLoc < ResVis; NPP and
        ' NPE below mirror this for losses and draws.
        rs.Fields("NPG").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND ResLoc > ResVis AND idEstado = 7")
        rs.Fields("NPG").Value = rs.Fields("NPG").Value + GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND ResLoc < ResVis AND idEstado = 7")

        rs.Fields("NPP").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND ResLoc < ResVis AND idEstado = 7")
        rs.Fields("NPP").Value = rs.Fields("NPP").Value + GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND ResLoc > ResVis AND idEstado = 7")

        rs.Fields("NPE").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND ResLoc = ResVis AND idEstado = 7")
        rs.Fields("NPE").Value = rs.Fields("NPE").Value + GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND ResLoc = ResVis AND idEstado = 7")

        ' Same stamp format as the player rows.
        rs.Fields("usrModif").Value = "AUTOMATICO-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString

        rs.Update()
        rs.Close()
        rs = Nothing

        XmlEvents = Nothing
    End Sub

    ''' <summary>
    ''' Zeroes every strEst field the player loop reads or writes, including NMJ, NMT, NMS, NPT, NVC
    ''' and NVE, which the team reset leaves alone.
    ''' </summary>
    Public Sub ResetStrEstadisticasJG()
        strEst.NPJ = 0
        strEst.NMJ = 0
        strEst.NMT = 0
        strEst.NMS = 0
        strEst.NGF = 0
        strEst.NGC = 0
        strEst.NTA = 0
        strEst.NTR = 0
        strEst.NAG = 0
        strEst.NPT = 0
        strEst.NRT = 0
        strEst.NRP = 0
        strEst.NTP = 0
        strEst.NPB = 0
        strEst.NDE = 0
        strEst.NIN = 0
        strEst.NPA = 0
        strEst.NFC = 0
        strEst.NFR = 0
        strEst.NPC = 0
        strEst.NPR = 0
        strEst.NVC = 0
        strEst.NVE = 0
    End Sub

    ''' <summary>
    ''' Team version of the reset. It leaves NMJ, NMT, NMS, NPT, NVC and NVE holding the last
    ''' player's values, which the team row does not write.
    ''' </summary>
    Public Sub ResetStrEstadisticasEQ()
        strEst.NPJ = 0
        strEst.NGF = 0
        strEst.NGC = 0
        strEst.NTA = 0
        strEst.NTR = 0
        strEst.NAG = 0
        strEst.NRT = 0
        strEst.NRP = 0
        strEst.NTP = 0
        strEst.NPB = 0
        strEst.NDE = 0
        strEst.NIN = 0
        strEst.NPA = 0
        strEst.NFC = 0
        strEst.NFR = 0
        strEst.NPC = 0
        strEst.NPR = 0
    End Sub

    ''' <summary>
    ''' Builds SELECT COUNT(*) on the table and, when sCond is not empty, appends it verbatim as the
    ''' WHERE clause. The 0 fallback applies only if the recordset comes back empty.
    ''' </summary>
    Public Function GetNumeroDeRegistros(ByVal bdMySqlTmp As ADODB.Connection, ByVal szTabla As String, ByVal sCond As String) As Integer
        Dim szSQL As String
        Dim rs As ADODB.Recordset

        szSQL = "SELECT COUNT(*) FROM " & szTabla
        If sCond <> "" Then
            szSQL = szSQL & " WHERE " & sCond
        End If

        rs = New ADODB.Recordset
        rs.Open(szSQL, bdMySqlTmp)
        If Not rs.EOF Then
            GetNumeroDeRegistros = rs.Fields(0).Value
        Else
            GetNumeroDeRegistros = 0
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' IFNULL turns the NULL that SUM returns over no rows into 0. Callers can therefore add two
    ''' sums, such as home and away goals, without the field receiving NULL.
    ''' </summary>
    Public Function GetSumColumna(ByVal bdMySqlTmp As ADODB.Connection, ByVal szTabla As String, ByVal sCol As String, ByVal sCond As String) As Integer
        Dim szSQL As String
        Dim rs As ADODB.Recordset

        szSQL = "SELECT IFNULL(SUM(" & sCol & "), 0) FROM " & szTabla
        If sCond <> "" Then
            szSQL = szSQL & " WHERE " & sCond
        End If

        rs = New ADODB.Recordset
        rs.Open(szSQL, bdMySqlTmp)
        If Not rs.EOF Then
            GetSumColumna = rs.Fields(0).Value
        Else
            GetSumColumna = 0
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Looks the team up on the shared bdMySQL connection rather than on the connection passed to
    ''' CargarArchivoF30, and returns 0 when Equipos has no row.
    ''' </summary>
    Function GetIdEquipoElvitra(ByVal idEqGs As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim szSQL As String
        Dim bdMySqlTmp As ADODB.Connection

        GetIdEquipoElvitra = 0
        bdMySqlTmp = bdMySQL

        szSQL = "SELECT idEquipoElvitra FROM Equipos"
        szSQL = szSQL & " WHERE idEquipo = " & Trim(idEqGs)
        rs = New ADODB.Recordset
        rs.Open(szSQL, bdMySqlTmp)
        If Not rs.EOF Then
            GetIdEquipoElvitra = rs.Fields("idEquipoElvitra").Value
        End If

        rs.Close()
    End Function

    ''' <summary>
    ''' Maps an Elvitra player id to the local idJugador, or to 0 when none exists, which makes
    ''' CargarArchivoF30 skip the player. If several rows share the id, the first one returned is
    ''' used.
    ''' </summary>
    Function GetIdJugadorGs(ByVal idElvitra As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim szSQL As String
        Dim bdMySqlTmp As ADODB.Connection

        GetIdJugadorGs = 0
        bdMySqlTmp = bdMySQL


        szSQL = "SELECT idJugador FROM Jugadores WHERE idJugadorElvitra = " & Trim(idElvitra)
        rs = New ADODB.Recordset
        rs.Open(szSQL, bdMySqlTmp)
        If Not rs.EOF Then
            GetIdJugadorGs = rs.Fields("idJugador").Value
        End If

        rs.Close()
        rs = Nothing
    End Function


End Module

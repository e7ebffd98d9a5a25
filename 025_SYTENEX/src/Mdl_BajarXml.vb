''' <summary>
''' Downloads each team's season-statistics XML feed for one competition, keeps a copy on disk, and
''' turns it into player and team statistics rows in the database.
''' ActualizarEstadisticasCompeticionDesdeF30 picks the teams, builds each feed URL, saves the file
''' and hands its path to CargarArchivoF30. CargarArchivoF30 reloads that file and fills the shared
''' strEst structure once per player and then once for the team, after the matching reset routine
''' has zeroed it. Each filled set is written over an existing row or inserted as a new one. The
''' module-level XML fields and strEst are shared by both routines, so calls must not overlap.
''' </summary>
Module Mdl_BajarXml
    ''' <summary>
    ''' A feed URL as a message shows it: the account password after psw= is masked.
    ''' </summary>
    Public Function UrlSinClave(ByVal sUrl As String) As String
        ' Replace is case-sensitive and matches only the literal "psw=" followed by the configured
        ' password, so a URL carrying any other value after psw= is returned unchanged.
        Return Replace(sUrl, "psw=" & OMO_PASSWORD, "psw=****")
    End Function

    ''' <summary>
    ''' Holds the document being worked on: the downloaded feed first, then the copy
    ''' CargarArchivoF30 reloads from disk, so after a run it holds the last team's file.
    ''' </summary>
    Private XmlFileEv As Xml.XmlDocument
    ''' <summary>
    ''' Reused node list: first the Player nodes, then the team-level Stat nodes, and cleared
    ''' between those uses.
    ''' </summary>
    Private XmlEvents As Xml.XmlNodeList

    ''' <summary>
    ''' CurrentTeamOnly children of the current player, read after the Try that fills them.
    ''' </summary>
    Private XmlJug As Xml.XmlNodeList
    ''' <summary>
    ''' Stat nodes of the player being parsed, taken from either the player or its CurrentTeamOnly
    ''' child.
    ''' </summary>
    Private XmlData As Xml.XmlNodeList


    ''' <summary>
    ''' Walks every team of competition lidCompe, optionally limited to the idEquipo values in the
    ''' comma list sEquipos. For each team it builds the f30 feed URL, downloads it, saves it under
    ''' DiscoBase and passes the saved path to CargarArchivoF30. A download or save failure shows a
    ''' message box and moves on to the next team, so one bad team never stops the run.
    ''' </summary>
    Public Sub ActualizarEstadisticasCompeticionDesdeF30(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompe As Integer, ByVal lidCompeUnico As Integer, ByVal lidCompeElvitra As Integer, ByVal iTipoCompe As Short, ByVal idYear As Short, ByVal sEquipos As String)
        Dim rsT As ADODB.Recordset
        Dim rsTF30 As ADODB.Recordset
        Dim sSQL As String
        Dim i As Short
        Dim bOk As Boolean
        Dim vecEq() As String
        Dim szRutaArchivo As String
        Dim szArchivo As String
        Dim idSeasonElvitra As Integer
        Dim szDirectorioDatosXml As String
        Dim szFichaFeedXml As String

        ' An empty sEquipos selects every team; the split array is only consulted when sEquipos is
        ' non-empty.
        vecEq = Split(sEquipos, ",")
        ' Without a positive feed competition id no URL can be built, so nothing is downloaded and
        ' no row is touched.
        If lidCompeElvitra <= 0 Then
            Exit Sub
        End If
        ' Sacamos idSeasonElvitra de la Competicion
        sSQL = "SELECT " & "idSeasonElvitra " & _
            "FROM Competiciones " & _
            "WHERE " & _
            "idCompe = " & Trim(lidCompe)
        rsTF30 = New ADODB.Recordset
        rsTF30.Open(sSQL, bdMySqlTmp)
        ' If the competition row is missing, season 0 is still used in both the URL and the file
        ' name.
        If Not rsTF30.EOF Then
            idSeasonElvitra = rsTF30.Fields("idSeasonElvitra").Value
        Else
            idSeasonElvitra = 0
        End If
        rsTF30.Close()
        rsTF30 = Nothing

        ' The join supplies, for each team registered in the competition, both the internal
        ' idEquipo and the feed team id used in the URL.
        sSQL = "SELECT EQT.*, EQ.idEquipoElvitra, EQ.idEquipo FROM " & "EquiposTemporadas as EQT, Equipos as EQ"
        sSQL = sSQL & " WHERE EQT.idCompe = " & Trim(lidCompe)
        sSQL = sSQL & " AND  EQT.idEquipo = EQ.idEquipo"
        rsT = New ADODB.Recordset
        rsT.Open(sSQL, bdMySqlTmp)
        ' Procesamientos
        Do While Not rsT.EOF
            If sEquipos <> "" Then
                bOk = False
                ' The loop has no early exit; once any trimmed entry equals the team id, bOk stays
                ' True. For example, with sEquipos "12, 45", team 45 matches the second entry.
                For i = 0 To UBound(vecEq)
                    If Trim(Trim(rsT.Fields("idEquipo").Value)) = Trim(vecEq(i)) Then
                        bOk = True
                    End If
                Next
            Else
                bOk = True
            End If
            If bOk Then
                ' f30
                szFichaFeedXml = ElvitraURLEquipo
                ' Each placeholder is replaced everywhere it occurs in the template, so the
                ' template must not contain these letter runs for any other purpose. Because user
                ' and password are substituted last, their text is never touched by the shorter
                ' replacements.
                szFichaFeedXml = Replace(szFichaFeedXml, "CCC", Trim(lidCompeElvitra))
                szFichaFeedXml = Replace(szFichaFeedXml, "SSSS", Trim(idSeasonElvitra))
                szFichaFeedXml = Replace(szFichaFeedXml, "EE", Trim(rsT.Fields("idEquipoElvitra").Value))
                szFichaFeedXml = Replace(szFichaFeedXml, "TT", "f30")
                szFichaFeedXml = Replace(szFichaFeedXml, "OMO_USER", OMO_USER)
                szFichaFeedXml = Replace(szFichaFeedXml, "OMO_PASSWORD", OMO_PASSWORD)
                ' Each replacement includes its leading hyphen. For example, competition 8, season
                ' 100 and team 57 give "seasonstats-8-100-57.xml".
                szArchivo = "seasonstats-CCC-SSSS-EE.xml"
                szArchivo = Replace(szArchivo, "-CCC", "-" & Trim(lidCompeElvitra))
                szArchivo = Replace(szArchivo, "-SSSS", "-" & Trim(idSeasonElvitra))
                szArchivo = Replace(szArchivo, "-EE", "-" & Trim(rsT.Fields("idEquipoElvitra").Value))
                Try
                    XmlFileEv = New Xml.XmlDocument
                    ' Descargamos los datos
                    XmlFileEv.Load(szFichaFeedXml)
                Catch ex As Exception
                    ' The URL is passed through UrlSinClave so the message never shows the
                    ' password.
                    MsgBox(" ActualizarEstadisticasCompeticionDesdeF30: No se ha podido cargar el archivo: " & UrlSinClave(szFichaFeedXml) & ". Err:" & ex.ToString, vbCritical, "Atención")
                    ' A failed download shows the message and the run goes on with the next team.
                    rsT.MoveNext()
                    ' Continue Do jumps straight to the loop test and skips the MoveNext at the
                    ' bottom, which is why the record is advanced just above; without it the same
                    ' team would be retried endlessly.
                    Continue Do
                End Try
                ' Cleared first so that a failure before the path is built reports an empty path
                ' rather than the previous team's.
                szRutaArchivo = ""
                Try
                    ' Creamos el dirctorio para salvar los archivos Xml
                    szDirectorioDatosXml = "Drasara\elvitra\Xml\" & String.Format("{0:00000}", lidCompeElvitra) & "\F30\"
                    Call CrearDirectoriosNecesarios(DiscoBase, szDirectorioDatosXml)
                    szDirectorioDatosXml = DiscoBase & "\" & szDirectorioDatosXml
                    szRutaArchivo = szDirectorioDatosXml & szArchivo
                    ' Salvamos el archuvo
                    XmlFileEv.Save(szRutaArchivo)
                    XmlEvents = Nothing
                    ' Procesamos el archivo
                    CargarArchivoF30(bdMySqlTmp, lidCompe, lidCompeUnico, lidCompeElvitra, iTipoCompe, idYear, szRutaArchivo, rsT.Fields("idEquipo").Value)
                Catch ex As Exception
                    MsgBox("ActualizarEstadisticasCompeticionDesdeF30: No se ha podido salvae el archivo: " & szRutaArchivo & ". Err:" & ex.ToString, vbCritical, "Atención")
                End Try
            End If
            rsT.MoveNext()
        Loop
        rsT.Close()
        rsT = Nothing

    End Sub

    ''' <summary>
    ''' Loads the f30 file at szF30 and writes one Palmares_Jugadores row per mapped player, then
    ''' one Palmares_Estadisticas_Equipos row for idEquipo. The team row also gets win, loss and
    ''' draw counts from Calendario. Rows are keyed by year and lidCompeUnico, so running it again
    ''' overwrites the same rows instead of adding duplicates.
    ''' </summary>
    Public Sub CargarArchivoF30(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompe As Integer, ByVal lidCompeUnico As Integer, ByVal lidCompeElvitra As Integer, ByVal iTipoCompe As Short, ByVal idYear As Short, ByVal szF30 As String, ByVal idEquipo As Integer)
        '==============================================================================================================================================
        '= Procesamos el archivo f30
        '==============================================================================================================================================
        Dim i As Short
        Dim idEquipoElvitra As Integer
        Dim idJugadorElvitra As Integer
        Dim idJugadorGs As Integer
        Dim rs As ADODB.Recordset
        Dim szCadena As String
        Dim j As Short
        ' Running total of "Saves Made" over all players in the file; it becomes the team's NPA
        ' value.
        Dim nPaFutbolista As Integer
        Dim bContrato As Boolean
        '==============================================================================================================================================
        'Ubicar nodo y leer
        '==============================================================================================================================================
        Try
            XmlFileEv = New Xml.XmlDocument
            ' Descargamos los datos
            XmlFileEv.Load(szF30)
        Catch ex As Exception
            MsgBox("CargarArchivoF30: No se ha podido cargar el archivo: " & szF30 & ". Err:" & ex.ToString, vbCritical, "Atención")
            ' A file that cannot be loaded ends the method before any row is written.
            Return
        End Try
        '==============================================================================================================================================
        'Leer y salvar datos
        '==============================================================================================================================================
        ' Lectura del id del equipo en Elvitra
        idEquipoElvitra = GetIdEquipoElvitra(idEquipo)
        ' The XPath is rooted at SeasonStatistics, so Player nodes under every Team element are
        ' collected together.
        XmlEvents = XmlFileEv.SelectNodes("SeasonStatistics/Team/Player")
        nPaFutbolista = 0
        For i = 0 To XmlEvents.Count - 1
            ' Tomamos Id Jugador
            idJugadorElvitra = Trim(XmlEvents.Item(i).SelectSingleNode("@player_id").Value)
            bContrato = False
            Try
                ' If the player has a CurrentTeamOnly child, its figures are used instead of the
                ' player's direct Stat nodes. Only the first such child is read.
                XmlJug = XmlEvents.Item(i).SelectNodes("CurrentTeamOnly")
                If XmlJug.Count = 0 Then
                    bContrato = False
                Else
                    bContrato = True
                End If
            Catch ex As Exception
                bContrato = False
            End Try
            If bContrato = True Then
                XmlData = XmlJug.Item(0).SelectNodes("Stat")
            Else
                XmlData = XmlEvents.Item(i).SelectNodes("Stat")
            End If

            ' strEst is shared, so it is zeroed for each player. Otherwise stats absent from this
            ' player would keep the previous player's values, and the pass totals below, which add
            ' to the current value, would keep growing.
            Call ResetStrEstadisticasJG()
            ' Procesamos las estadísticas
            For j = 0 To XmlData.Count - 1
                ' Tomamos el tipo de dato
                szCadena = Trim(XmlData.Item(j).SelectSingleNode("@name").Value)
                ' Cases with an empty body, such as "Foul Won Penalty", "Assists (Intentional)"
                ' and "Clean Sheets", are recognized but ignored exactly like Case Else. Both
                ' spacings of the parenthesized names are accepted.
                Select Case szCadena
                    Case "Saves Made"
                        strEst.NPA = Trim(XmlData.Item(j).InnerText)
                        ' Para los equipos
                        nPaFutbolista = nPaFutbolista + strEst.NPA
                    Case "Time Played"
                        strEst.NMJ = Trim(XmlData.Item(j).InnerText)
                    Case "Games Played"
                        strEst.NPJ = Trim(XmlData.Item(j).InnerText)
                    Case "Substitute Off"
                        strEst.NVC = Trim(XmlData.Item(j).InnerText)
                    Case "Substitute On"
                        strEst.NVE = Trim(XmlData.Item(j).InnerText)
                    Case "Starts"
                        strEst.NPT = Trim(XmlData.Item(j).InnerText)
                    Case "Total Fouls Conceded"
                        strEst.NFC = Trim(XmlData.Item(j).InnerText)
                    Case "Total Fouls Won"
                        strEst.NFR = Trim(XmlData.Item(j).InnerText)
                    Case "Yellow Cards"
                        strEst.NTA = Trim(XmlData.Item(j).InnerText)
                    Case "Total Red Cards"
                        strEst.NTR = Trim(XmlData.Item(j).InnerText)
                    Case "Foul Won Penalty"

                    Case "Goals"
                        strEst.NGF = Trim(XmlData.Item(j).InnerText)
                    Case "Goals Conceded"
                        strEst.NGC = Trim(XmlData.Item(j).InnerText)
                    Case "Penalties Conceded"
                        strEst.NPC = Trim(XmlData.Item(j).InnerText)
                    Case "Penalties Taken"
                        strEst.NPR = Trim(XmlData.Item(j).InnerText)
                    Case "Total Shots"
                        strEst.NRT = Trim(XmlData.Item(j).InnerText)
                    Case "Goal Assists"
                        strEst.NAG = Trim(XmlData.Item(j).InnerText)
                    Case "Total Passes"
                        ' NTP sums Total Passes with all four crossing figures, and NPB sums
                        ' successful passes with both successful-cross figures. For example, 200
                        ' passes, 10 successful and 5 unsuccessful crosses & corners give NTP 215
                        ' and NPB 10 more than the successful passes. CShort raises an exception
                        ' on non-numeric or out-of-range text, and that exception leaves this
                        ' method.
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(j).InnerText))
                    Case "Total Successful Passes (Excl Crosses & Corners)", "Total Successful Passes ( Excl Crosses & Corners )"
                        strEst.NPB = strEst.NPB + CShort(Trim(XmlData.Item(j).InnerText))
                    Case "Assists (Intentional)"

                    Case "Clean Sheets"

                    Case "Successful Crosses & Corners"
                        strEst.NPB = strEst.NPB + CShort(Trim(XmlData.Item(j).InnerText))
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(j).InnerText))
                    Case "Successful Crosses open play"
                        strEst.NPB = strEst.NPB + CShort(Trim(XmlData.Item(j).InnerText))
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(j).InnerText))
                    Case "Shots On Target (inc goals)", "Shots On Target ( inc goals )"
                        strEst.NRP = Trim(XmlData.Item(j).InnerText)
                    Case "Unsuccessful Crosses & Corners"
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(j).InnerText))
                    Case "Unsuccessful Crosses open play"
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlData.Item(j).InnerText))
                    Case "Interceptions"
                        strEst.NIN = Trim(XmlData.Item(j).InnerText)
                    Case "Total Clearances"
                        strEst.NDE = Trim(XmlData.Item(j).InnerText)
                    Case Else

                End Select

            Next
            ' Buscamos el id del jugador en el sistema
            idJugadorGs = GetIdJugadorGs(idJugadorElvitra)
            ' A feed player with no internal id gets no row.
            If idJugadorGs = 0 Then Continue For
            ' The row key is fixed type 6 plus player, team, year and lidCompeUnico.
            szCadena = "SELECT" & _
                   " *" & _
                   "  FROM Palmares_Jugadores" & _
                   " WHERE idTipoProtagonista = 6"
            szCadena = szCadena & " AND idProtagonista = " & Trim(idJugadorGs)
            szCadena = szCadena & " AND idEquipo = " & Trim(idEquipo)
            szCadena = szCadena & " AND Year = " & Trim(idYear)
            szCadena = szCadena & " AND idCompeUnico = " & Trim(lidCompeUnico)

            rs = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking allows the found row to be edited, or a new
            ' one added, and written back by Update.
            rs.Open(szCadena, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Key columns, idTitulo and Pais are set only on a new row. An existing row keeps
            ' them, and only the statistics and usrModif are overwritten.
            If rs.EOF Then
                rs.AddNew()
                rs.Fields("idTipoProtagonista").Value = 6
                rs.Fields("idProtagonista").Value = idJugadorGs
                rs.Fields("idEquipo").Value = idEquipo
                rs.Fields("Year").Value = idYear
                rs.Fields("idCompeUnico").Value = lidCompeUnico
                rs.Fields("idEquipoElvitra").Value = idEquipoElvitra
                rs.Fields("idCompeElvitra").Value = lidCompeElvitra
                rs.Fields("idTitulo").Value = 0
                rs.Fields("Pais").Value = "ZZZ"
            End If
            ' Salvamos los datos estadísticos
            rs.Fields("NPJ").Value = strEst.NPJ
            rs.Fields("NGF").Value = strEst.NGF
            rs.Fields("NGC").Value = strEst.NGC
            rs.Fields("NMJ").Value = strEst.NMJ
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
            ' The NFF column receives strEst.NFR, and NPF below receives strEst.NPR.
            rs.Fields("NFF").Value = strEst.NFR
            rs.Fields("NPC").Value = strEst.NPC
            rs.Fields("NPF").Value = strEst.NPR
            rs.Fields("NPT").Value = strEst.NPT
            ' Stamp format: "AUTOMATICO-", then the four-digit year, two-digit month and two-digit
            ' day joined by hyphens, then "-T " and the current time of day as a TimeSpan string.
            rs.Fields("usrModif").Value = "AUTOMATICO-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString
            rs.Update()
            rs.Close()
            rs = Nothing

        Next
        ' Estadísticas de Equipos
        Try
            XmlData = Nothing
            XmlEvents = Nothing
        Catch ex As Exception

        End Try
        ' Team totals are the Stat nodes directly under Team, not those under Player.
        XmlEvents = XmlFileEv.SelectNodes("SeasonStatistics/Team/Stat")
        If XmlEvents.Count > 0 Then
            ' Only the team fields are zeroed. Player-only fields such as NMJ or NPT keep the last
            ' player's values, but the team row writes none of them.
            Call ResetStrEstadisticasEQ()
            ' Procesamos las estadísticas
            For i = 0 To XmlEvents.Count - 1
                ' Tomamos el tipo de dato
                szCadena = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                Select Case szCadena
                    Case "Games Played"
                        strEst.NPJ = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Fouls Conceded"
                        strEst.NFC = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Fouls Won"
                        strEst.NFR = Trim(XmlEvents.Item(i).InnerText)
                    Case "Yellow Cards"
                        strEst.NTA = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Red Cards"
                        strEst.NTR = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Clearances"
                        strEst.NDE = Trim(XmlEvents.Item(i).InnerText)
                    Case "Clean Sheets"

                    Case "Goals"
                        strEst.NGF = Trim(XmlEvents.Item(i).InnerText)
                    Case "Goals Conceded"
                        strEst.NGC = Trim(XmlEvents.Item(i).InnerText)
                    Case "Foul Won Penalty"

                    Case "Penalties Conceded"
                        strEst.NPC = Trim(XmlEvents.Item(i).InnerText)
                    Case "Penalties Taken"
                        strEst.NPR = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Shots"
                        strEst.NRT = Trim(XmlEvents.Item(i).InnerText)
                    Case "Shooting Accuracy"

                    Case "Shots On Target (inc goals)", "Shots On Target ( inc goals )"
                        strEst.NRP = Trim(XmlEvents.Item(i).InnerText)
                    Case "Headed(Goals)"

                    Case "Hit(Woodwork)"

                    Case "Possession(Percentage)"

                    Case "Goal Assists"
                        strEst.NAG = Trim(XmlEvents.Item(i).InnerText)
                    Case "Total Passes"
                        ' The same accumulation as for players, so NTP and NPB for the team are
                        ' built from the same five and three figures.
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Total Successful Passes (Excl Crosses & Corners)", "Total Successful Passes ( Excl Crosses & Corners )"
                        strEst.NPB = strEst.NPB + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Passing(Accuracy)"

                    Case "Offsides"

                    Case "Successful Crosses & Corners"
                        strEst.NPB = strEst.NPB + CShort(Trim(XmlEvents.Item(i).InnerText))
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Successful Crosses open play"
                        strEst.NPB = strEst.NPB + CShort(Trim(XmlEvents.Item(i).InnerText))
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Unsuccessful Crosses & Corners"
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Unsuccessful Crosses open play"
                        strEst.NTP = strEst.NTP + CShort(Trim(XmlEvents.Item(i).InnerText))
                    Case "Interceptions"
                        strEst.NIN = Trim(XmlEvents.Item(i).InnerText)
                    Case "Saves Made"
                        ' The feed's own team "Saves Made" value is ignored in favour of the sum
                        ' of the players' saves.
                        strEst.NPA = nPaFutbolista
                    Case "Assists (Intentional)"

                    Case Else

                End Select

            Next

        Else
            ' With no team Stat nodes, every team figure is set to -1 and still written, so the
            ' row exists with -1 values. nPaFutbolista is set to -1 as well so that NPA follows
            ' suit below.
            nPaFutbolista = -1
            strEst.NPJ = -1
            strEst.NGF = -1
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
        ' Applied after both branches: NPA is the player saves total when team stats exist, even
        ' if no "Saves Made" stat was present, and -1 when they don't.
        strEst.NPA = nPaFutbolista

        ' The team row is keyed by idEquipo, year and lidCompeUnico.
        szCadena = "SELECT * FROM Palmares_Estadisticas_Equipos WHERE"
        szCadena = szCadena & " idEquipo = " & Trim(idEquipo)
        szCadena = szCadena & " AND Year = " & Trim(idYear)
        szCadena = szCadena & " AND idCompeUnico = " & Trim(lidCompeUnico)
        rs = New ADODB.Recordset
        rs.Open(szCadena, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("idEquipo").Value = idEquipo
            rs.Fields("Year").Value = idYear
            rs.Fields("idCompeUnico").Value = lidCompeUnico
            rs.Fields("idEquipoElvitra").Value = idEquipoElvitra
            rs.Fields("idCompeElvitra").Value = lidCompeElvitra
        End If
        ' Salvamos los datos estadísticos
        rs.Fields("NPJ").Value = strEst.NPJ
        rs.Fields("NGF").Value = strEst.NGF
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

        ' Partidos ganados
        rs.Fields("NPG").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND ResLoc > ResVis AND idEstado = 7")
        rs.Fields("NPG").Value = rs.Fields("NPG").Value + GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND ResLoc < ResVis AND idEstado = 7")
        ' Partidos perdidos
        rs.Fields("NPP").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND ResLoc < ResVis AND idEstado = 7")
        rs.Fields("NPP").Value = rs.Fields("NPP").Value + GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND ResLoc > ResVis AND idEstado = 7")
        ' Partidos empatados
        rs.Fields("NPE").Value = GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idLoc=" & Trim(idEquipo) & " AND ResLoc = ResVis AND idEstado = 7")
        rs.Fields("NPE").Value = rs.Fields("NPE").Value + GetNumeroDeRegistros(bdMySqlTmp, "Calendario", "idCompe = " & Trim(lidCompe) & " AND idVis=" & Trim(idEquipo) & " AND ResLoc = ResVis AND idEstado = 7")
        rs.Fields("usrModif").Value = "AUTOMATICO-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString
        rs.Update()
        rs.Close()
        rs = Nothing
        ' Clears the shared node list so the next call starts from Nothing.
        XmlEvents = Nothing
    End Sub

    ''' <summary>
    ''' Zeroes every player field of the shared strEst, including NTP and NPB, which the parser adds
    ''' to rather than assigns. It must run before each player's Stat nodes are read.
    ''' </summary>
    Public Sub ResetStrEstadisticasJG()
        ' Resetem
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
    ''' Zeroes only the fields the team row uses; NMJ, NMT, NMS, NPT, NVC and NVE are left as they
    ''' were.
    ''' </summary>
    Public Sub ResetStrEstadisticasEQ()
        ' Resetem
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
    ''' Returns COUNT(*) of szTabla. sCond is inserted verbatim as the WHERE clause, and an empty
    ''' sCond counts the whole table.
    ''' </summary>
    Public Function GetNumeroDeRegistros(ByVal bdMySqlTmp As ADODB.Connection, ByVal szTabla As String, ByVal sCond As String) As Integer
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        sSQL = "SELECT COUNT(*) FROM " & szTabla
        If sCond <> "" Then
            sSQL = sSQL & " WHERE " & sCond
        End If
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySqlTmp)
        If Not rs.EOF Then
            ' COUNT(*) yields one row even when nothing matches, giving 0; the EOF branch also
            ' returns 0.
            GetNumeroDeRegistros = rs.Fields(0).Value
        Else
            GetNumeroDeRegistros = 0
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Sums column sCol over the rows matching sCond, which is inserted verbatim as the WHERE
    ''' clause.
    ''' </summary>
    Public Function GetSumColumna(ByVal bdMySqlTmp As ADODB.Connection, ByVal szTabla As String, ByVal sCol As String, ByVal sCond As String) As Integer
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        ' IFNULL turns the NULL that SUM gives for no matching rows, or only NULL values, into 0.
        ' The result is then converted to Integer on return.
        sSQL = "SELECT IFNULL(SUM(" & sCol & "), 0) FROM " & szTabla
        If sCond <> "" Then
            sSQL = sSQL & " WHERE " & sCond
        End If
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySqlTmp)
        If Not rs.EOF Then
            ' The aggregate returns one row, so the EOF branch only guards the empty-result case,
            ' returning 0.
            GetSumColumna = rs.Fields(0).Value
        Else
            GetSumColumna = 0
        End If
        rs.Close()
        rs = Nothing
    End Function

End Module

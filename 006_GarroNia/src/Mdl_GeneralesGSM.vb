' Imports the GSM sports feed into the MySQL Calendario table through ADODB.
' GSM_ObtenerCompeticionesAActualizar picks each active competition and GSM season mapped in
' Garbeto_Gsm and fills the shared strCompeGSM_Garbeto. It then runs either a calendar refresh or
' a results-only refresh. Each refresh downloads the feed XML from the URL_PARTIDOS template,
' saves a timestamped copy and walks its rounds, mapping each round to a Garbeto competition and
' phase. Per match, the calendar pass links or inserts Calendario rows, and the results pass
' writes scores and state within a date window, then regenerates calendar and standings XML when
' anything changed. All of this passes through shared structures (strCompeGSM_Garbeto, strNBA,
' strParNBA, szMensaje, XmlFileEv), so call order matters, and failures are reported by mail.
Imports System.Xml
Imports ADODB
Imports OE_DLL_XML_MYSQL


Module Mdl_GeneralesGSM

    ''' <summary>
    ''' Shared document that every loader replaces with a new XmlDocument before loading. The
    ''' calendar loader sets it to Nothing when it finishes, which is why each later pass reloads
    ''' from the saved file instead of reusing it.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    ''' <summary>
    ''' Match nodes of the round being processed. CargarCalendario and ActualizarResultados each
    ''' reassign it for the round node they receive.
    ''' </summary>
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    ''' <summary>
    ''' Standings generator, created in ActualizarResultados only when a round changed at least one
    ''' match, and set to Nothing after use.
    ''' </summary>
    Dim OE_DllClasificacion As GARRITOR.GARRITOR
    ''' <summary>
    ''' Calendar XML generator, created and released by ActualizarResultados on the same condition
    ''' as the standings generator.
    ''' </summary>
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar


    ''' <summary>Carga el combo con los deportes casados en base de datos</summary>
    Public Sub GSM_CargarDeportesGsmCasados(ByVal cb1 As system.Windows.Forms.ComboBox)
        Dim rs As ADODB.Recordset
        Dim szSQL As String


        ' Only rows with idTipo 4 that have a non-empty GSM name are listed, sorted by the local
        ' name.
        szSQL = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"
        szSQL = szSQL & " WHERE idTipo = 4"
        szSQL = szSQL & " AND  nbConceptoGsm <> ''"
        szSQL = szSQL & " ORDER BY nbConcepto"


        rs = New ADODB.Recordset
        ' The combo is cleared before the query runs, so a failed Open leaves it empty. There is
        ' no Try here, so the exception reaches the caller.
        cb1.Items.Clear()
        rs.Open(szSQL, bdMySqlM)
        While rs.EOF = False
            cb1.Items.Add(New GarroNia.ELista(Trim(rs.Fields("nbConcepto").Value), rs.Fields("idConcepto").Value, Trim(rs.Fields("nbConceptoGsm").Value)))
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Saca el nombre del deporte de GSM a partir de su id
    ''' </summary>
    Public Function GetnbDeporteGsm(ByVal idDeporte As Int16) As String
        ' Returns "" when no row matches or any error occurs. Callers put the result into the
        ' download folder path and the feed URL, so "" gives an empty sport segment in both.
        GetnbDeporteGsm = ""
        Dim rs As ADODB.Recordset
        Dim szSQL As String
        Try
            szSQL = "SELECT  nbConceptoGsm FROM Conceptos"
            szSQL = szSQL & " WHERE idTipo = 4"
            szSQL = szSQL & " AND idConcepto = " & Trim(idDeporte)
            rs = New ADODB.Recordset
            rs.Open(szSQL, bdMySqlM)
            If rs.EOF = False Then
                GetnbDeporteGsm = Trim(rs.Fields("nbConceptoGsm").Value)
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    '''Obtiene de la base de datos las competiciones casadas cuyo estado permita actualizarlas
    ''' Una vez obtenida la competición, realiza las llamadas al procedimiento 
    ''' para obtener los partidos de calendario y/o actualizar los resultados. 
    ''' Si iTipo = 0 actualiza resultados, si iTipo = 1 actualiza calendario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GSM_ObtenerCompeticionesAActualizar(ByVal iTipo As Int16)

        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim szSQL As String = ""


        Try
            ' Only competitions in state 0 that have a GSM competition id are refreshed. Each one
            ' is paired with its GSM seasons by the inner query below.
            szSQL = "SELECT idCompe, idCompeGsmUnico, idSeasonGsm, idDeporte, idTipoCompe FROM Competiciones WHERE idEstado = 0 AND idCompeGsmUnico > 0"

            rs2 = New ADODB.Recordset
            rs2.Open(szSQL, bdMySqlM)

            While (rs2.EOF = False)
                ' Seasons come from the Garbeto_Gsm mapping table, not from Competiciones. A
                ' competition with three mapped seasons is therefore refreshed three times, and
                ' one with no mapping rows is skipped.
                szSQL = "SELECT DISTINCT(idSeasonGsm) FROM Garbeto_Gsm"
                szSQL = szSQL & " WHERE idCompeGsm = " & Trim(rs2.Fields("idCompeGsmUnico").Value)
                szSQL = szSQL & " AND idDeporte = " & Trim(rs2.Fields("idDeporte").Value)
                szSQL = szSQL & " AND idCompe = " & Trim(rs2.Fields("idCompe").Value)


                rs = New ADODB.Recordset
                rs.Open(szSQL, bdMySqlM)


                ' One pass per distinct season mapped for this competition. strCompeGSM_Garbeto is
                ' shared state read by every routine called below, so all of its fields are reset
                ' here before each pass.
                While (rs.EOF = False)
                    strCompeGSM_Garbeto.idDeporte = rs2.Fields("idDeporte").Value
                    strCompeGSM_Garbeto.idCompeGsm = rs2.Fields("idCompeGsmUnico").Value
                    strCompeGSM_Garbeto.idSeasonGsm = rs.Fields("idSeasonGsm").Value
                    strCompeGSM_Garbeto.idRoundGsm = -1
                    strCompeGSM_Garbeto.idCompe = rs2.Fields("idCompe").Value
                    ' Returns "" on a missing row or an error, so the name can be empty without
                    ' stopping the pass.
                    strCompeGSM_Garbeto.nbCompeGarbeto = GetnbCompeticionGarbetoMySql(bdMySqlM, rs2.Fields("idCompe").Value)
                    strCompeGSM_Garbeto.CodFase = -1
                    strCompeGSM_Garbeto.nbCompeGsm = ""
                    strCompeGSM_Garbeto.nbSeasonGsm = ""
                    strCompeGSM_Garbeto.nbRoundGsm = ""
                    strCompeGSM_Garbeto.nbDeporteGsm = GetnbDeporteGsm(rs2.Fields("idDeporte").Value)
                    strCompeGSM_Garbeto.idTipoCompe = rs2.Fields("idTipoCompe").Value
                    ' An iTipo other than 0 or 1 still fills strCompeGSM_Garbeto for every season
                    ' but downloads nothing.
                    Select Case iTipo
                        Case 0 ' Actualizar resultados
                            GSM_ActualizarSoloResultadosDesdeGsm()
                        Case 1 ' Actualizar calendario
                            GSM_ActualizarCalendarioDesdeGsm()
                    End Select
                    rs.MoveNext()
                End While

                rs.Close()
                rs = Nothing

                rs2.MoveNext()
            End While

            rs2.Close()
            rs2 = Nothing

        Catch ex As Exception
            ' The Catch encloses both loops, so one failure here stops every remaining competition
            ' and season. It also flags the MySQL connection as lost.
            bConexionMySql = False
            Enviarcorreo("", "Importer de Resultados  Error Actualizando Resultados", "GSM_ObtenerCompeticionesAActualizar: Sentencia SQL:  " & szSQL & ". ERR: " & ex.ToString, TIPO_MAIL_2)
        End Try


    End Sub

    Public Sub GSM_ActualizarCalendarioDesdeGsm()

        ' Builds a local timestamp of the form yyyyMMdd; the next line appends -HHmmss. The
        ' timestamp only names the saved copy of the feed.
        Dim AhoraGsm As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        AhoraGsm = AhoraGsm & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' Folder DiscoLocal\Drasara\perform\<GSM sport name>\<idCompe>\, created on first use.
        Dim szDir As String = DiscoLocal & "\Drasara\perform\" & strCompeGSM_Garbeto.nbDeporteGsm & "\" & Trim(strCompeGSM_Garbeto.idCompe) & "\"
        If My.Computer.FileSystem.DirectoryExists(szDir) = False Then My.Computer.FileSystem.CreateDirectory(szDir)
        ' The name has one-second resolution. Two runs for the same competition in the same second
        ' target one file, and XmlDocument.Save overwrites it.
        Dim szFile As String = szDir & "\" & "file_" & AhoraGsm & ".xml"

        ' The URL template holds the literal tokens DEPORTE_GSM and SEASON_GSM, replaced here with
        ' the sport name and the season id.
        Dim szScript As String = URL_PARTIDOS
        szScript = Replace(szScript, "DEPORTE_GSM", strCompeGSM_Garbeto.nbDeporteGsm)
        szScript = Replace(szScript, "SEASON_GSM", strCompeGSM_Garbeto.idSeasonGsm)


        Dim dateAux As Date
        Dim FechaDesde As String
        Dim FechaHasta As String

        Try
            XmlFileEv = New XmlDocument
            ' XmlDocument.Load fetches the URL directly. A network or parse error goes straight to
            ' the Catch, so nothing is saved or imported.
            XmlFileEv.Load(szScript)
            XmlFileEv.Save((szFile))

            ' Inserts and links calendar rows first, so the results pass below can find the new
            ' rows by idCalGsm.
            GSM_CargarCalendarioDesdeGsm(szFile)
            ' DateSerial normalizes an out-of-range day. Day minus 365 on the 10th of a month is
            ' day -355, which rolls back through the earlier months to about one year ago. The
            ' strings take the form yyyy-MM-ddT00:00:00.
            dateAux = DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today) - 365)
            FechaDesde = String.Format("{0:0000}", dateAux.Year) & "-" & String.Format("{0:00}", dateAux.Month) & "-" & String.Format("{0:00}", dateAux.Day) & "T" & "00:00:00"
            dateAux = DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today) + 365)
            FechaHasta = String.Format("{0:0000}", dateAux.Year) & "-" & String.Format("{0:00}", dateAux.Month) & "-" & String.Format("{0:00}", dateAux.Day) & "T" & "00:00:00"
            ' With a window of roughly one year on each side, the results of nearly the whole
            ' season are re-checked after a calendar load.
            Gsm_ActualizarResultados(szFile, FechaDesde, FechaHasta)
            ' The processed file is moved under the "baseballdata" key, keyed by strNBA.idCompe.
            ' That field holds whatever the last matched round set during the loads.
            Mdb_Basket_GSM.MoverArchivoDirectorioProcesadosPerform("baseballdata", Trim(strNBA.idCompe), "resultados", szFile)

        Catch ex As Exception
            ' On any failure, the saved file stays in the download folder and the error is logged
            ' and mailed.
            WriteLogFutbol("Error, Baseball , Err: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados  Error Actualizando Calendario.", "ActualizarCalendarioDesdeGsm. URL de descarga: " & szScript & ". ERR: " & ex.ToString, TIPO_MAIL_2)
        End Try


    End Sub

    ''' <summary>
    ''' Same download and save steps as the calendar refresh, but no calendar load. New GSM matches
    ''' are therefore never inserted here; only existing linked rows are updated.
    ''' </summary>
    Public Sub GSM_ActualizarSoloResultadosDesdeGsm()

        Dim AhoraGsm As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        AhoraGsm = AhoraGsm & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        Dim szDir As String = DiscoLocal & "\Drasara\perform\" & strCompeGSM_Garbeto.nbDeporteGsm & "\" & Trim(strCompeGSM_Garbeto.idCompe) & "\"
        If My.Computer.FileSystem.DirectoryExists(szDir) = False Then My.Computer.FileSystem.CreateDirectory(szDir)
        Dim szFile As String = szDir & "\" & "file_" & AhoraGsm & ".xml"

        Dim szScript As String = URL_PARTIDOS
        szScript = Replace(szScript, "DEPORTE_GSM", strCompeGSM_Garbeto.nbDeporteGsm)
        szScript = Replace(szScript, "SEASON_GSM", strCompeGSM_Garbeto.idSeasonGsm)

        Dim dateAux As Date
        Dim FechaIni As String
        Dim FechaFin As String

        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szScript)
            XmlFileEv.Save((szFile))

            ' The window runs from yesterday at 00:00 to tomorrow at 00:00. A match tomorrow at
            ' 18:00 ("...T18:00:00") sorts after FechaFin and is skipped. A match today at 23:00
            ' is inside the window. DateSerial rolls Day-1 on the 1st back to the last day of the
            ' previous month.
            dateAux = DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today) - 1)
            FechaIni = String.Format("{0:0000}", dateAux.Year) & "-" & String.Format("{0:00}", dateAux.Month) & "-" & String.Format("{0:00}", dateAux.Day) & "T" & "00:00:00"
            dateAux = DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today) + 1)
            FechaFin = String.Format("{0:0000}", dateAux.Year) & "-" & String.Format("{0:00}", dateAux.Month) & "-" & String.Format("{0:00}", dateAux.Day) & "T" & "00:00:00"

            Gsm_ActualizarResultados(szFile, FechaIni, FechaFin)

            ' The file is moved only after the results pass returns, because that pass re-reads it
            ' from disk.
            Mdb_Basket_GSM.MoverArchivoDirectorioProcesadosPerform("baseballdata", Trim(strNBA.idCompe), "resultados", szFile)

        Catch ex As Exception
            WriteLogFutbol("Error, GSM_ActualizarSoloResultadosDisDesdeGsm , Err: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados  Error Actualizando resultados.", "GSM_ActualizarSoloResultadosDisDesdeGsm. URL de descarga: " & szScript & ". ERR: " & ex.ToString, TIPO_MAIL_2)
        End Try

    End Sub

    Public Sub GSM_CargarCalendarioDesdeGsm(ByVal szFile As String)

        ' szMensaje is the shared mail body. It is rebuilt here with the sport and season so error
        ' mails identify the feed.
        szMensaje = "Deporte: " & strCompeGSM_Garbeto.nbDeporteGsm & vbCrLf
        szMensaje = szMensaje & "idSeason Gsm: " & Trim(strCompeGSM_Garbeto.idSeasonGsm) & vbCrLf


        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szFile)
        Catch ex As Exception
            WriteLogFutbol("Error, Gsm_CargarCalendarioDesdeGsm, Err: " & ex.ToString)
            Enviarcorreo(szFile, "Importer de Resultados : Importando Calendario Gsm. Deporte: " & Trim(strCompeGSM_Garbeto.nbDeporteGsm), szMensaje & "Error importando el archivo: " & szFile & ". Gsm_CargarCalendarioDesdeGsm. ERR: " & ex.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try

        'Cargamos Competición
        Try
            ' Only the first competition and season nodes are read. A missing node or attribute
            ' makes SelectSingleNode return Nothing, and .Value then throws. That ends the load
            ' through the silent Exit Sub in this block's Catch.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            'Recogemos la competición
            strCompeGSM_Garbeto.nbCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            szMensaje = szMensaje & "Competición Gsm: " & strCompeGSM_Garbeto.nbCompeGsm & vbCrLf

            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)

            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            XmlEvents = Nothing

            'Recogemos la temporada
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            XmlEvents = Nothing

        Catch ex As Exception
            Exit Sub
        End Try

        Try

            ' Each round is mapped and loaded independently, so an unmapped round is skipped
            ' without affecting the others.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            Dim nPar As Int16 = XmlEvents.Count
            Dim nMax As Int16
            Dim i As Int16

            For i = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)

                ' The round id must be set before ObtenerDatosCompeticionGarbeto, because that
                ' lookup keys on it together with the competition and season ids.
                strCompeGSM_Garbeto.idRoundGsm = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                strCompeGSM_Garbeto.nbRoundGsm = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)

                ' Overwrites idCompe, CodFase and nbCompeGarbeto in strCompeGSM_Garbeto, so these
                ' values describe this round, not the competition picked by the caller.
                ObtenerDatosCompeticionGarbeto()
                szMensaje = szMensaje & "idCompeGarbeto: " & Trim(strCompeGSM_Garbeto.idCompe) & vbCrLf
                szMensaje = szMensaje & "CodFase: " & Trim(strCompeGSM_Garbeto.CodFase) & vbCrLf

                ' The round is looked up by competition, season and round id only, so the idCompe
                ' used from here on can differ from the one the caller set. Rounds with no
                ' Garbeto_Gsm row come back as -1 and are skipped.
                If strCompeGSM_Garbeto.idCompe > - 1 Then
                    strNBA.idCompe = strCompeGSM_Garbeto.idCompe
                    ' A match is flagged as playoff only for competition type 4 in a phase above
                    ' 0. Type 4 in phase 0, or any other type, gives False.
                    If strCompeGSM_Garbeto.idTipoCompe = 4 And strCompeGSM_Garbeto.CodFase > 0 Then
                        strNBA.bPlayoff = True
                    Else
                        strNBA.bPlayoff = False
                    End If
                    ' CargarCalendario clears szMensaje when it starts, so the sport and round
                    ' text gathered above only reaches mails sent before the first matched round.
                    CargarCalendario(XmlEvents.Item(i))
                End If

            Next

            ' Reached only when every round finishes. After an exception the document stays
            ' referenced until the next load replaces it.
            XmlFileEv = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error Cargando calendario de GSM", "Gsm_CargarCalendarioDesdeGsm" & vbCrLf & szMensaje & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub

    ''' <summary>
    ''' Maps the current GSM round to a Garbeto competition and phase through strCompeGSM_Garbeto. With no
    ''' matching row, idCompe and CodFase become -1. On an error, including a round id rejected by
    ''' IdNumericoSql, the Catch sets only those two fields.
    ''' </summary>
    Public Sub ObtenerDatosCompeticionGarbeto()

        Try
            Dim rs As ADODB.Recordset
            Dim szSQL As String
            szSQL = "SELECT idCompe, CodFase FROM Garbeto_Gsm"
            szSQL = szSQL & " WHERE idCompeGsm = " & Trim(strCompeGSM_Garbeto.idCompeGsm)
            szSQL = szSQL & " AND idSeasonGsm = " & Trim(strCompeGSM_Garbeto.idSeasonGsm)
            ' IdNumericoSql throws on a round id that is not a plain integer, so the query is
            ' never sent and the Catch applies.
            szSQL = szSQL & " AND idRoundGsm = " & IdNumericoSql(Trim(strCompeGSM_Garbeto.idRoundGsm))

            rs = New ADODB.Recordset
            rs.Open(szSQL, bdMySqlM)

            ' With several mapping rows for one round, the first row the server returns wins,
            ' because the query has no ORDER BY.
            If rs.EOF = False Then
                strCompeGSM_Garbeto.idCompe = rs.Fields("idCompe").Value
                strCompeGSM_Garbeto.CodFase = rs.Fields("CodFase").Value
                strCompeGSM_Garbeto.nbCompeGarbeto = GetnbCompeticionGarbetoMySql(bdMySqlM, rs.Fields("idCompe").Value)
            Else
                strCompeGSM_Garbeto.idCompe = -1
                strCompeGSM_Garbeto.CodFase = -1
                strCompeGSM_Garbeto.nbCompeGarbeto = ""
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            strCompeGSM_Garbeto.idCompe = -1
            strCompeGSM_Garbeto.CodFase = -1
        End Try

    End Sub

    Sub CargarCalendario(ByVal XmlNd As XmlNode)

        Try
            ' Cleared so the "not matched" mail below lists only the matches inserted from this
            ' round.
            szMensaje = ""
            Dim bGenerarxml As Boolean = False
            xmlPar = XmlNd.SelectNodes("match")
            Dim nPar As Int32 = xmlPar.Count
            ' A round without match nodes returns before any mail or round numbering.
            If nPar = 0 Then Exit Sub
            Dim nMax As Int16
            Dim i As Int16

            For i = 0 To xmlPar.Count - 1
                ' Clears the previous match's data, so values not set below cannot carry over
                ' between matches.
                ResetStrParNBA()


                ' These attributes are required. A missing one makes .Value throw on Nothing, and
                ' the outer Catch then abandons the remaining matches of the round.
                strParNBA.game_id = Trim(xmlPar.Item(i).SelectSingleNode("@match_id").Value)
                strParNBA.home_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_id").Value)
                strParNBA.away_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_id").Value)
                strParNBA.home_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_name").Value)
                strParNBA.away_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_name").Value)
                ' A blank time becomes midnight. A date_utc of yyyy-MM-dd with time_utc 18:05:00
                ' gives yyyy-MM-ddT18:05:00, the same form that the calendar rows and the results
                ' window use.
                If Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value) = "" Then
                    strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) & "T" & "00:00:00"
                Else
                    strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) & "T" & Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value)
                End If

                Dim nbEquipo As String = ""
                Dim pais As String = ""
                ' Maps the GSM team id to the local team id for this sport. The team name and
                ' country come back through the two string arguments.
                strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(strCompeGSM_Garbeto.idDeporte, strParNBA.home_team_id, nbEquipo, pais)
                strParNBA.nbLoc = nbEquipo
                strParNBA.paisL = pais
                ' Both strings are emptied before the away lookup, so the home values cannot pass
                ' through to the away team.
                nbEquipo = ""
                pais = ""
                strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(strCompeGSM_Garbeto.idDeporte, strParNBA.away_team_id, nbEquipo, pais)
                strParNBA.nbVis = nbEquipo
                strParNBA.paisV = pais

                ' Only an inserted row returns True. Linking or refreshing an existing row does
                ' not trigger round numbering or the insertion mail.
                If CasarCalendarioGsmGs() Then bGenerarxml = True
            Next

            ' CasarCalendarioGsmGs appends to szMensaje only when it inserts a row. This mail and
            ' the one below are therefore sent together, both listing the inserted matches.
            If szMensaje <> "" Then
                Enviarcorreo("", "Importer de Resultados " & strCompeGSM_Garbeto.nbCompeGarbeto & ": Partidos que no se han podido casar.", szMensaje, TIPO_MAIL_1)
            End If


            If bGenerarxml = True Then
                Enviarcorreo("", "Importer de Resultados : Se ha añadido partidos en la competición id = " & Trim(strCompeGSM_Garbeto.idCompe), "Comprueba que todo esta bien" & vbCrLf & "CargarCalendario" & vbCrLf & szMensaje, TIPO_MAIL_1)

                ' Round numbering after inserts goes to PonerJornadaLigaEliminatoria for phases
                ' above 0, to PonerJornadaNBA for type-4 competitions in phase 0 or below, and
                ' otherwise back to PonerJornadaLigaEliminatoria.
                If strCompeGSM_Garbeto.CodFase > 0 Then
                    PonerJornadaLigaEliminatoria(strCompeGSM_Garbeto.idCompe, strCompeGSM_Garbeto.CodFase)

                Else
                    If strCompeGSM_Garbeto.idTipoCompe = 4 Then
                        Mdb_Basket_GSM.PonerJornadaNBA(strCompeGSM_Garbeto.idCompe)
                    Else
                        PonerJornadaLigaEliminatoria(strCompeGSM_Garbeto.idCompe, strCompeGSM_Garbeto.CodFase)
                    End If

                End If
            End If


        Catch ex As Exception
            ' One exception stops the rest of the round's matches, and skips the mails and
            ' numbering above.
            Enviarcorreo("", "Importer de Resultados : Error Cargando calendario de GSM", "CargarCalendario" & vbCrLf & szMensaje & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub

    Function CasarCalendarioGsmGs() As Boolean

        ' Returns True only when a new Calendario row is inserted. Refreshing, linking, finding a
        ' finished row and every error all return False.
        CasarCalendarioGsmGs = False
        Dim szSQL As String
        Dim rs As ADODB.Recordset

        ' First attempt: find the row already linked to this GSM match id within the competition
        ' that this round maps to.
        szSQL = "SELECT * FROM Calendario"
        szSQL = szSQL & " WHERE idCompe = " & Trim(strNBA.idCompe)
        rs = New ADODB.Recordset

        Try
            ' A non-integer game_id throws inside IdNumericoSql. That is reported by mail, and the
            ' function returns False without trying the team match.
            szSQL = szSQL & " AND idCalGsm = " & IdNumericoSql(Trim(strParNBA.game_id))
            rs.Open(szSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' A linked row that is not finished gets its UTC date, local date, time and FechaNBA
            ' refreshed. Finished rows keep their dates. Either way the function exits here.
            If rs.EOF = False Then
                'Actualizamos el partido de calendario

                If rs.Fields("idEstado").Value <> DBEstadoCalendario.Finalizado Then
                    'los partidos Finalizados no se actualizan
                    Dim fecha1 As String = ""


                    rs.Fields("FechaUTC").Value = strParNBA.dateUTC
                    ' FechaLocal is not given the UTC string. Its return value goes to Fecha, and
                    ' the string passed in, filled by the call, goes to Hora.
                    rs.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(fecha1)
                    rs.Fields("Hora").Value = fecha1
                    rs.Fields("FechaNBA").Value = Mdb_Basket_GSM.FechaNBA(strParNBA.dateUTC)
                    rs.Update()
                End If


                rs.Close()
                rs = Nothing
                Exit Function
            Else
                'Estudiar si casa con la fecha y equipos
                rs.Close()
                rs = Nothing
            End If
        Catch ex As Exception
            Enviarcorreo("", "Importer de Resultados : Error casando un partido de calendario de GSM", "CasarCalendarioGsmGs" & vbCrLf & szMensaje & "SQL: " & szSQL & vbCrLf & ex.ToString, TIPO_MAIL_1)
            Exit Function
        End Try

        Dim Fecha As String = ""
        Dim Hora As String = ""
        ' Local date of the match, computed the same way as when rows are written, so the match by
        ' date below compares like with like.
        Fecha = Mdb_Basket_GSM.FechaLocal(Hora)

        szSQL = "SELECT * FROM Calendario WHERE "
        szSQL = szSQL & " idCompe = " & Trim(strNBA.idCompe)
        szSQL = szSQL & " AND idLoc = " & Trim(strParNBA.idLoc)
        szSQL = szSQL & " AND idVis = " & Trim(strParNBA.idVis)
        ' Second attempt: an unlinked row with the same home team, away team and local date.
        szSQL = szSQL & " AND Fecha = '" & Trim(Fecha) & "'"

        rs = New ADODB.Recordset
        Try
            rs.Open(szSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The GSM match id is stored on the matched row even when it is finished. This is why
            ' Update below runs unconditionally, while the dates are refreshed only for unfinished
            ' rows.
            If rs.EOF = False Then
                'Tenemos casado el partido por la fecha y los equipos
                'Actualizamos el partido de calendario

                rs.Fields("idCalGsm").Value = strParNBA.game_id

                If rs.Fields("idEstado").Value <> DBEstadoCalendario.Finalizado Then
                    'los partidos Finalizados no se actualizan
                    Dim fecha2 As String = ""


                    rs.Fields("FechaUTC").Value = strParNBA.dateUTC
                    rs.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(fecha2)
                    rs.Fields("Hora").Value = fecha2
                    rs.Fields("FechaNBA").Value = Mdb_Basket_GSM.FechaNBA(strParNBA.dateUTC)
                End If
                rs.Update()

            Else
                ' The insert is reported only once Update has succeeded.
                rs.AddNew()
                ' No row matched by id or by teams and date, so a new row is built for the match.
                rs.Fields("idCompe").Value = strNBA.idCompe
                rs.Fields("idCalGsm").Value = strParNBA.game_id
                rs.Fields("idloc").Value = strParNBA.idLoc
                rs.Fields("idVis").Value = strParNBA.idVis
                ' The internal calendar id comes from GetIdCal for this competition.
                rs.Fields("idCal").Value = Mdb_Basket_GSM.GetIdCal(strNBA.idCompe)
                rs.Fields("nbLoc").Value = GetAttrEquipoGs(strParNBA.idLoc, "nbEquipo")
                rs.Fields("nbVis").Value = GetAttrEquipoGs(strParNBA.idVis, "nbEquipo")
                rs.Fields("FechaUTC").Value = strParNBA.dateUTC
                Dim fecha2 As String = ""
                rs.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(fecha2)
                rs.Fields("Hora").Value = fecha2
                ' Both countries are fixed to "USA" for every inserted match, whatever the team
                ' country returned by the team lookup.
                rs.Fields("PaisLoc").Value = "USA"
                rs.Fields("PaisVis").Value = "USA"
                ' New rows start in state 0 with Jornada 0. Round numbering after the loop fills
                ' Jornada, because it only touches rows whose Jornada is 0.
                rs.Fields("idEstado").Value = 0
                ' CInt throws if the team's idEstadio value is not numeric. The Catch is then
                ' reached before Update, so the function returns False and mails the error.
                rs.Fields("idEstadio").Value = CInt(GetAttrEquipoGs(strParNBA.idLoc, "idEstadio"))
                rs.Fields("FechaNBA").Value = Mdb_Basket_GSM.FechaNBA(strParNBA.dateUTC)
                ' The phase comes from the Garbeto_Gsm mapping of the current round, not from the
                ' feed.
                rs.Fields("CodFase").Value = strCompeGSM_Garbeto.CodFase
                rs.Fields("Jornada").Value = 0
                ' usrAlta is written as yyyyMMdd-<Maquina>-AUTO de GSM, marking automatic inserts
                ' with their day and machine.
                FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                usr = FechaHora & "-" & Maquina & "-AUTO de GSM"
                rs.Fields("usrAlta").Value = usr

                rs.Update()
                ' Set only after Update succeeds, so a failed insert never counts as added.
                CasarCalendarioGsmGs = True

                ' This text is appended to szMensaje and later mailed by CargarCalendario as a
                ' match that could not be matched and was therefore inserted.
                fecha2 = vbCrLf & "Partido no casado, competicion " & strNBA.compeOE & vbCrLf
                fecha2 = fecha2 & "FechaUTC: " & strParNBA.dateUTC & vbCrLf
                fecha2 = fecha2 & "Partido: " & strParNBA.home_team & " - " & strParNBA.away_team & vbCrLf
                fecha2 = fecha2 & "Eq Loc: " & strParNBA.home_team & "(" & Trim(strParNBA.home_team_id) & ")" & vbCrLf
                fecha2 = fecha2 & "Eq Vis: " & strParNBA.away_team & "(" & Trim(strParNBA.away_team_id) & ")" & vbCrLf
                fecha2 = fecha2 & "idPartidoElvitra: " & Trim(strParNBA.game_id) & vbCrLf
                szMensaje = szMensaje & fecha2

                fecha2 = fecha2 & "Casa el partido, utilizando el mantenimiento de calendarios o pon bien sus datos (Fecha UTC, local Visitante)."

            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            ' On any error the recordset is closed through CerrarRecordset and the SQL in use is
            ' mailed. The return value stays as already set.
            CerrarRecordset(rs)
            Enviarcorreo("", "Importer de Resultados : Error casando un partido de calendario de GSM", "CasarCalendarioGsmGs" & vbCrLf & szMensaje & "SQL: " & szSQL & vbCrLf & ex.ToString, TIPO_MAIL_1)
        End Try

    End Function

    ''' <summary>
    ''' Pone el campo de la jornada para estas competiciones:
    ''' -Ligas que solo tiene una división.
    ''' -Eliminatorias que su dirección es uno (solo eliminatorias)
    ''' Puede ocurrir que varios equipos jueguen el mismo día, estando todos en distintas jornadas. El Sistema les pone a todos la jornada menor, asi que hay que arreglarlo
    ''' </summary>
    ''' <param name="idCompe"></param>
    ''' <param name="CodFase"></param>
    ''' <remarks></remarks>
    Public Sub PonerJornadaLigaEliminatoria(ByVal idCompe As Integer, ByVal CodFase As Int16)
        Dim nJornada As Int16
        Dim szSQL As String
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset

        ' Only phases above 0 that still have a row with Jornada 0 are numbered. Every such phase
        ' of the competition is processed, whichever phase triggered the call.
        szSQL = "SELECT DISTINCT(codFase) FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND CodFase > 0 AND Jornada = 0"

        rs = New ADODB.Recordset
        Try
            rs.Open(szSQL, bdMySqlM)

            While rs.EOF = False


                ' UNION yields each team of the phase once, whether it appears as home, away or
                ' both.
                szSQL = "SELECT DISTINCT(idLoc) as idEq FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND CodFase = " & Trim(rs.Fields("codFase").Value) & " AND idLoc > 0 "
                szSQL = szSQL & " UNION "
                szSQL = szSQL & "SELECT DISTINCT(idVis) as idEq FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND CodFase = " & Trim(rs.Fields("codFase").Value) & " AND idVis > 0 "

                rs2 = New ADODB.Recordset
                Try
                    rs2.Open(szSQL, bdMySqlM)
                    While rs2.EOF = False
                        ' All of one team's matches in the phase, in date order. The walk below
                        ' numbers them in that order.
                        szSQL = "SELECT * FROM Calendario"
                        szSQL = szSQL & " WHERE idCompe = " & Trim(idCompe)
                        szSQL = szSQL & " AND CodFase = " & Trim(rs.Fields("codFase").Value)
                        szSQL = szSQL & " AND (idLoc = " & Trim(rs2.Fields("idEq").Value)
                        szSQL = szSQL & " OR idVis = " & Trim(rs2.Fields("idEq").Value) & ")"

                        szSQL = szSQL & " ORDER BY Fecha"

                        ' Counter restarts for each team.
                        nJornada = 0
                        rs3 = New ADODB.Recordset
                        Try
                            rs3.Open(szSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            While rs3.EOF = False
                                ' A numbered match sets the counter, and each unnumbered one takes
                                ' the next value. Jornadas 1, 2, 0, 0 become 1, 2, 3, 4. A match
                                ' already numbered during the other team's pass counts as numbered
                                ' here.
                                If rs3.Fields("Jornada").Value > 0 Then
                                    nJornada = rs3.Fields("Jornada").Value
                                Else
                                    rs3.Fields("Jornada").Value = nJornada + 1
                                    rs3.Update()
                                    nJornada = nJornada + 1
                                End If
                                rs3.MoveNext()
                            End While

                            rs3.Close()
                            rs3 = Nothing

                        Catch ex As Exception
                            Enviarcorreo("", "Importer de Resultados : Error asignando jornada", "PonerJornadaLigaEliminatoria" & vbCrLf & szMensaje & "SQL: " & szSQL & vbCrLf & ex.ToString, TIPO_MAIL_1)
                        End Try
                        ' A failure on one team's matches is mailed, and the loop goes on with the
                        ' next team.
                        rs3 = Nothing

                        rs2.MoveNext()
                    End While

                    rs2.Close()
                    rs2 = Nothing

                Catch ex As Exception
                    Enviarcorreo("", "Importer de Resultados : Error asignando jornada", "PonerJornadaLigaEliminatoria" & vbCrLf & szMensaje & "SQL: " & szSQL & vbCrLf & ex.ToString, TIPO_MAIL_1)
                End Try


                ' Runs for every listed phase, even when numbering of that phase failed part way.
                Mdl_SDAPI2.PonerOrdenEnFase(idCompe, rs.Fields("codFase").Value)


                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            ' An error reading the list of phases stops all remaining phases.
            Enviarcorreo("", "Importer de Resultados : Error asignando jornada", "PonerJornadaLigaEliminatoria" & vbCrLf & szMensaje & "SQL: " & szSQL & vbCrLf & ex.ToString, TIPO_MAIL_1)
        End Try


    End Sub

    Public Sub Gsm_ActualizarResultados(ByVal szFile As String, ByVal FechaIni As String, ByVal FechaFin As String)


        ' Same reload and header steps as the calendar loader. Here, though, a missing competition
        ' or season node is mailed before exiting.
        szMensaje = "Deporte: " & strCompeGSM_Garbeto.nbDeporteGsm & vbCrLf
        szMensaje = szMensaje & "idSeason Gsm: " & Trim(strCompeGSM_Garbeto.idSeasonGsm) & vbCrLf

        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szFile)
        Catch ex As Exception
            WriteLogFutbol("Error, Gsm_ActualizarResultados, Err: " & ex.ToString)
            Enviarcorreo(szFile, "Importer de Resultados : Importando Calendario Gsm. Deporte: " & Trim(strCompeGSM_Garbeto.nbDeporteGsm), szMensaje & "Error importando el archivo: " & szFile & ". Gsm_ActualizarResultados. ERR: " & ex.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try

        'Cargamos Competición
        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            'Recogemos la competición
            strCompeGSM_Garbeto.nbCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            szMensaje = szMensaje & "Competición Gsm: " & Trim(strCompeGSM_Garbeto.nbCompeGsm) & vbCrLf

            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)

            XmlEvents = Nothing

            'Recogemos la temporada
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            XmlEvents = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Importando Calendario Gsm. Deporte: " & Trim(strCompeGSM_Garbeto.nbDeporteGsm), szMensaje & "Error cargando archivo Xml: " & szFile & ". Gsm_ActualizarResultados. ERR: " & ex.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try

        Try

            ' Every round is mapped through ObtenerDatosCompeticionGarbeto before its matches are
            ' applied, exactly as in the calendar loader.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            Dim nPar As Int16 = XmlEvents.Count
            Dim nMax As Int16
            Dim i As Int16

            For i = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                strCompeGSM_Garbeto.idRoundGsm = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                strCompeGSM_Garbeto.nbRoundGsm = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                ObtenerDatosCompeticionGarbeto()
                szMensaje = szMensaje & "idCompeGarbeto: " & Trim(strCompeGSM_Garbeto.idCompe) & vbCrLf
                szMensaje = szMensaje & "CodFase: " & Trim(strCompeGSM_Garbeto.CodFase) & vbCrLf
                If strCompeGSM_Garbeto.idCompe > -1 Then
                    strNBA.idCompe = strCompeGSM_Garbeto.idCompe
                    If strCompeGSM_Garbeto.idTipoCompe = 4 And strCompeGSM_Garbeto.CodFase > 0 Then
                        strNBA.bPlayoff = True
                    Else
                        strNBA.bPlayoff = False
                    End If

                    ' ActualizarResultados has no Try. A match missing a required attribute throws
                    ' up to this method's Catch, which mails it and skips the remaining rounds.
                    ActualizarResultados(XmlEvents.Item(i), FechaIni, FechaFin)
                End If

            Next

            XmlFileEv = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Importando Calendario Gsm. Deporte: " & Trim(strCompeGSM_Garbeto.nbDeporteGsm), szMensaje & "Error cargando archivo Xml: " & szFile & ". Gsm_ActualizarResultados. ERR: " & ex.ToString, TIPO_MAIL_2)
        End Try


    End Sub

    Sub ActualizarResultados(ByVal XmlNd As XmlNode, ByVal FechaIni As String, ByVal FechaFin As String)
        ' The change flag is reset for each round, so calendar and standings regeneration runs at
        ' most once per round that changed.
        bEnviarCalendarioClf = False
        xmlPar = XmlNd.SelectNodes("match")
        Dim nPar As Int32 = xmlPar.Count
        Dim nMax As Int16
        Dim i As Int16
        Dim par As String
        Dim szSQL As String

        For i = 0 To xmlPar.Count - 1
            ResetStrParNBA()

            ' These five attributes are required. A missing one throws on Nothing and escapes this
            ' method.
            strParNBA.game_id = Trim(xmlPar.Item(i).SelectSingleNode("@match_id").Value)
            strParNBA.home_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_name").Value)
            If Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) & "T" & "00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) & "T" & Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value)
            End If



            ' A plain string comparison. It orders correctly because both sides use the
            ' zero-padded yyyy-MM-ddTHH:mm:ss form, so date_utc must keep that layout. Matches
            ' outside the window are ignored entirely.
            If strParNBA.dateUTC >= FechaIni And strParNBA.dateUTC <= FechaFin Then

                Dim nbEquipo As String = ""
                Dim Pais As String = ""
                ' The team ids are looked up for the match, but the update below finds the row
                ' only by its GSM match id.
                strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(strCompeGSM_Garbeto.idDeporte, strParNBA.home_team_id, nbEquipo, Pais)
                nbEquipo = ""
                Pais = ""
                strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(strCompeGSM_Garbeto.idDeporte, strParNBA.away_team_id, nbEquipo, Pais)

                ' Each score attribute is optional. A missing one leaves "", which the update
                ' treats as no value and leaves the stored column unchanged.
                Try
                    strParNBA.p1s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p1s_A").Value)
                Catch ex As Exception
                    strParNBA.p1s_A = ""
                End Try
                Try
                    strParNBA.p2s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p2s_A").Value)
                Catch ex As Exception
                    strParNBA.p2s_A = ""
                End Try
                Try
                    strParNBA.p3s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p3s_A").Value)
                Catch ex As Exception
                    strParNBA.p3s_A = ""
                End Try
                Try
                    strParNBA.p4s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p4s_A").Value)
                Catch ex As Exception
                    strParNBA.p4s_A = ""
                End Try

                Try
                    strParNBA.ps_A = Trim(xmlPar.Item(i).SelectSingleNode("@ps_A").Value)
                Catch ex As Exception
                    strParNBA.ps_A = ""
                End Try

                Try
                    strParNBA.eps_A = Trim(xmlPar.Item(i).SelectSingleNode("@eps_A").Value)
                Catch ex As Exception
                    strParNBA.eps_A = ""
                End Try

                Try
                    strParNBA.p1s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p1s_B").Value)
                Catch ex As Exception
                    strParNBA.p1s_B = ""
                End Try
                Try
                    strParNBA.p2s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p2s_B").Value)
                Catch ex As Exception
                    strParNBA.p2s_B = ""
                End Try
                Try
                    strParNBA.p3s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p3s_B").Value)
                Catch ex As Exception
                    strParNBA.p3s_B = ""
                End Try
                Try
                    strParNBA.p4s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p4s_B").Value)
                Catch ex As Exception
                    strParNBA.p4s_B = ""
                End Try
                Try
                    strParNBA.ps_B = Trim(xmlPar.Item(i).SelectSingleNode("@ps_B").Value)
                Catch ex As Exception
                    strParNBA.ps_B = ""
                End Try

                Try
                    strParNBA.eps_B = Trim(xmlPar.Item(i).SelectSingleNode("@eps_B").Value)
                Catch ex As Exception
                    strParNBA.eps_B = ""
                End Try

                Try
                    strParNBA.fs_A = Trim(xmlPar.Item(i).SelectSingleNode("@fs_A").Value)
                Catch ex As Exception
                    strParNBA.fs_A = ""
                End Try
                Try
                    strParNBA.fs_B = Trim(xmlPar.Item(i).SelectSingleNode("@fs_B").Value)
                Catch ex As Exception
                    strParNBA.fs_B = ""
                End Try

                Try
                    strParNBA.status = Trim(xmlPar.Item(i).SelectSingleNode("@status").Value)
                    ' Status is compared in upper case. PLAYED maps to Finalizado. FIXTURE, any
                    ' other status and a missing attribute all map to PorJugar.
                    Select Case UCase(strParNBA.status)
                        Case "PLAYED"
                            strParNBA.idEstado = DBEstadoCalendario.Finalizado
                        Case "FIXTURE" 'es el estado inicial
                            strParNBA.idEstado = DBEstadoCalendario.PorJugar
                        Case Else
                            'No se bien que hacer con estos
                            'Se deja vivo, vigilar que pasa con ellos
                            strParNBA.idEstado = DBEstadoCalendario.PorJugar
                    End Select
                Catch ex As Exception
                    strParNBA.status = ""
                    strParNBA.idEstado = DBEstadoCalendario.PorJugar
                End Try

                ' True only when a linked row was found and at least one column changed.
                If ActualizarPartidoEnCalendarioGs() = True Then
                    bEnviarCalendarioClf = True
                End If

            End If
        Next

        If bEnviarCalendarioClf = True Then
            OE_DllGenerador = New Generar
            ' The query string takes the form COM=<idCompe>, naming the competition for the
            ' calendar XML.
            Dim q As String = "COM=" & Trim(strNBA.idCompe)
            Dim Msg As String = ""
            Try
                Dim Err As Int32
                'Generar calendario (CAL)
                Err = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, q, Msg)
                ' A non-zero return is mailed together with the generator message. Standings are
                ' still regenerated afterwards.
                If Err <> 0 Then
                    WriteLogFutbol("Error Generando calendario (CNC), archivo: " & strPartidoF1_F3.FicheroF1_F3 & ", err:" & Msg)
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM. " & szMensaje & ". Err: " & Trim(Err) & ", " & Msg, TIPO_MAIL_1)
                End If
            Catch ex As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM." & szMensaje & ". err: " & ex.ToString, TIPO_MAIL_1)
            End Try

            Try
                'Pueden ser 0 si no hay que actualizar nada
                ' Generar Clasificación (CLF)
                OE_DllClasificacion = New GARRITOR.GARRITOR
                ' Builds COM=<idCompe>&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=0 for
                ' the standings generator.
                q = ""
                q = "COM=" & Trim(strNBA.idCompe)
                q = q & "&FAS=" & 0
                q = q & "&JORINI=" & 0
                q = q & "&JORFIN=" & 0
                q = q & "&XMLCODUNICO=" & 0
                q = q & "&XML=1"
                q = q & "&CLFFIN=0"
                Msg = ""
                Dim Err As Integer
                OE_DllClasificacion = New GARRITOR.GARRITOR
                Err = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", DiscoOnline, Directorio_Online, q, Msg)
                ' A non-zero result is mailed with the competition name and id. No retry is made
                ' here, so a repeated failure needs a manual send.
                If Err <> 0 Then
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", "Competicion: " & Trim(strNBA.compeOE) & ", ID = " & Trim(strNBA.idCompe) & " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " & Trim(Err) & ", " & Msg, TIPO_MAIL_1)
                End If
                OE_DllClasificacion = Nothing

            Catch ex As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM. " & szMensaje & ". Err: " & ex.ToString, TIPO_MAIL_1)
            End Try

            OE_DllGenerador = Nothing
        End If

    End Sub

    Function ActualizarPartidoEnCalendarioGs() As Boolean

        ' Returns False when no linked row exists. Matches are inserted only by the calendar pass,
        ' so results for unlinked GSM matches are dropped.
        ActualizarPartidoEnCalendarioGs = False
        Dim bCambio As Boolean = False
        Dim JornadaOld As Int16
        Dim NombrePartido As String = ""
        Dim szSQL As String = ""
        Dim rs As Adodb.recordset
        Try
            ' Row lookup uses the competition mapped from the round and the GSM match id. A
            ' non-integer id throws in IdNumericoSql and ends in the Catch below.
            szSQL = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strNBA.idCompe)
            szSQL = szSQL & " AND idCalGsm = " & IdNumericoSql(Trim(strParNBA.game_id))

            rs = New Adodb.recordset
            rs.Open(szSQL, bdMySqlM, Adodb.CursorTypeEnum.adOpenDynamic, Adodb.LockTypeEnum.adLockOptimistic)

            If rs.EOF = False Then
                'Actualizamos el partido de calendario

                NombrePartido = Trim(rs.Fields("CodFase").Value) & " - " & Trim(rs.Fields("Jornada").Value) & " - " & Trim(rs.Fields("nbLoc").Value) & " - " & Trim(rs.Fields("nbVis").Value)

                ' Stores the internal calendar id of the matched row in strParNBA for use
                ' elsewhere.
                strParNBA.idPartidoGs = rs.Fields("idCal").Value

                ' A row in the CanceladoUEFA state, whose feed state is 0, is left completely
                ' untouched, scores and dates included.
                If rs.Fields("idEstado").Value = EstadoQuiniela.CanceladoUEFA And strParNBA.idEstado = 0 Then
                    'no actualizamos el estado y retrasamos los partidos que han sido cancelados por la UEFA
                    bCambio = False
                Else

                    ' Each column is written only when it differs, and each write sets bCambio.
                    ' The row is saved and regeneration triggered only for real changes.
                    If rs.Fields("idEstado").Value <> strParNBA.idEstado Then
                        rs.Fields("idEstado").Value = strParNBA.idEstado
                        bCambio = True
                    End If


                    ' Non-numeric or empty values ("") are skipped, so a missing score never
                    ' clears one already stored.
                    If IsNumeric(strParNBA.fs_A) Then
                        If rs.Fields("ResLoc").Value <> CInt(strParNBA.fs_A) Then
                            rs.Fields("ResLoc").Value = CInt(strParNBA.fs_A)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.fs_B) Then
                        If rs.Fields("ResVis").Value <> CInt(strParNBA.fs_B) Then
                            rs.Fields("ResVis").Value = CInt(strParNBA.fs_B)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p1s_A) Then
                        If rs.Fields("ResL1").Value <> CInt(strParNBA.p1s_A) Then
                            rs.Fields("ResL1").Value = CInt(strParNBA.p1s_A)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p2s_A) Then
                        If rs.Fields("ResL2").Value <> CInt(strParNBA.p2s_A) Then
                            rs.Fields("ResL2").Value = CInt(strParNBA.p2s_A)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p3s_A) Then
                        If rs.Fields("ResL3").Value <> CInt(strParNBA.p3s_A) Then
                            rs.Fields("ResL3").Value = CInt(strParNBA.p3s_A)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p4s_A) Then
                        If rs.Fields("ResL4").Value <> CInt(strParNBA.p4s_A) Then
                            rs.Fields("ResL4").Value = CInt(strParNBA.p4s_A)
                            bCambio = True
                        End If
                    End If


                    ' eps_A and eps_B fill the fifth score columns, ResL5 and ResV5.
                    If IsNumeric(strParNBA.eps_A) Then
                        If rs.Fields("ResL5").Value <> CInt(strParNBA.eps_A) Then
                            rs.Fields("ResL5").Value = CInt(strParNBA.eps_A)
                            bCambio = True
                        End If
                    End If





                    If IsNumeric(strParNBA.p1s_B) Then
                        If rs.Fields("ResV1").Value <> CInt(strParNBA.p1s_B) Then
                            rs.Fields("ResV1").Value = CInt(strParNBA.p1s_B)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p2s_B) Then
                        If rs.Fields("ResV2").Value <> CInt(strParNBA.p2s_B) Then
                            rs.Fields("ResV2").Value = CInt(strParNBA.p2s_B)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p3s_B) Then
                        If rs.Fields("ResV3").Value <> CInt(strParNBA.p3s_B) Then
                            rs.Fields("ResV3").Value = CInt(strParNBA.p3s_B)
                            bCambio = True
                        End If
                    End If

                    If IsNumeric(strParNBA.p4s_B) Then
                        If rs.Fields("ResV4").Value <> CInt(strParNBA.p4s_B) Then
                            rs.Fields("ResV4").Value = CInt(strParNBA.p4s_B)
                            bCambio = True
                        End If
                    End If


                    If IsNumeric(strParNBA.eps_B) Then
                        If rs.Fields("ResV5").Value <> CInt(strParNBA.eps_B) Then
                            rs.Fields("ResV5").Value = CInt(strParNBA.eps_B)
                            bCambio = True
                        End If
                    End If


                    ' Sports 50 and 150 also set RotL and RotV from the ps and eps flags. ps_A =
                    ' "1" gives RotV 1 and RotL 0, and ps_B = "1" gives the reverse.
                    If strCompeGSM_Garbeto.idDeporte = 50 Or strCompeGSM_Garbeto.idDeporte = 150 Then
                        'Baseball y Beisbol
                        If IsNumeric(strParNBA.ps_A) And IsNumeric(strParNBA.ps_B) Then
                            If strParNBA.ps_A = "1" Then
                                If rs.Fields("RotV").Value <> 1 Then
                                    rs.Fields("RotV").Value = 1
                                    rs.Fields("RotL").Value = 0
                                    bCambio = True
                                End If
                            ElseIf strParNBA.ps_B = "1" Then
                                If rs.Fields("RotL").Value <> 1 Then
                                    rs.Fields("RotL").Value = 1
                                    rs.Fields("RotV").Value = 0
                                    bCambio = True
                                End If
                            End If
                        End If
                        ' Checked after the ps flags, so when both pairs are numeric the eps
                        ' values decide the final RotL and RotV.
                        If IsNumeric(strParNBA.eps_A) And IsNumeric(strParNBA.eps_B) Then
                            If strParNBA.eps_A = "1" Then
                                If rs.Fields("RotV").Value <> 1 Then
                                    rs.Fields("RotV").Value = 1
                                    rs.Fields("RotL").Value = 0
                                    bCambio = True
                                End If
                            ElseIf strParNBA.eps_B = "1" Then
                                If rs.Fields("RotL").Value <> 1 Then
                                    rs.Fields("RotL").Value = 1
                                    rs.Fields("RotV").Value = 0
                                    bCambio = True
                                End If
                            End If
                        End If
                    End If


                    Dim FechaUTCOLd As String
                    ' A changed UTC time also rewrites the local date and time. The old value is
                    ' kept for the change mail below.
                    If Trim(rs.Fields("FechaUTC").Value) <> strParNBA.dateUTC Then
                        FechaUTCOLd = Trim(rs.Fields("FechaUTC").Value)
                        rs.Fields("FechaUTC").Value = strParNBA.dateUTC
                        Dim fecha As String = ""
                        rs.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(fecha)
                        rs.Fields("Hora").Value = fecha

                        bCambio = True

                        ' Competition type 4 in phase 0 also recomputes Jornada and FechaNBA from
                        ' the new local date, starting from the current Jornada.
                        If strCompeGSM_Garbeto.idTipoCompe = 4 And strCompeGSM_Garbeto.CodFase = 0 Then
                            'Competiciones de ligas regulares generadas con multidivision
                            Dim Hora As String = ""
                            JornadaOld = rs.Fields("Jornada").Value
                            rs.Fields("Jornada").Value = Mdb_Basket_GSM.Sacar_Jornada_NBA_USA(strCompeGSM_Garbeto.idCompe, rs.Fields("Fecha").Value, fecha, rs.Fields("Jornada").Value, Hora)
                            rs.Fields("FechaNBA").Value = Hora
                            ' A moved round is reported by mail. A failure while building or
                            ' sending that mail is swallowed, so it cannot block the update.
                            If JornadaOld <> rs.Fields("Jornada").Value Then
                                Try
                                    NombrePartido = Trim(rs.Fields("CodFase").Value) & " - " & Trim(rs.Fields("Jornada").Value) & " - " & Trim(rs.Fields("nbLoc").Value) & " - " & Trim(rs.Fields("nbVis").Value)

                                    fecha = "El partido " & NombrePartido & " ha cambiado la jornada y/o fecha: Jornada anterior: " & Trim(JornadaOld) & " jornada nueva = " & Trim(rs.Fields("Jornada").Value) & ", fecha UTC antigua = " & FechaUTCOLd & " fecha UTC nueva = " & Trim(rs.Fields("FechaUTC").Value)
                                    Enviarcorreo("", "Importer de Resultados MLB. Cambio de Jornada/Fecha, partido: " & NombrePartido, fecha, TIPO_MAIL_2)
                                Catch ex As Exception

                                End Try

                            End If
                            bCambio = True
                        End If

                    End If
                End If

                ' Update runs only when something changed. Otherwise the row is just closed.
                If bCambio Then
                    rs.Update()
                End If

                rs.Close()
                rs = Nothing

                ' Only reached when a row was found, so an unlinked match keeps the initial False.
                ActualizarPartidoEnCalendarioGs = bCambio
            End If

        Catch ex As Exception
            ' Any error is logged and mailed with the SQL and match details, and the function
            ' returns False. No regeneration is triggered for this match.
            WriteLogFutbol("Error importando resultados de" & strCompeGSM_Garbeto.nbCompeGsm & ".  Error: " & ex.ToString)
            Dim szHora As String = ""
            Enviarcorreo("", "Importer de Resultados . ActualizarEnCalendarioGs, Error importando resultados de " & strCompeGSM_Garbeto.nbCompeGsm, "Partido " & NombrePartido & ", fecha UTC nueva = " & Trim(strParNBA.dateUTC) & ", bCambio = " & Trim(bCambio) & ", idCalGsm = " & Trim(strParNBA.game_id) & vbCrLf & "sql = " & szSQL & vbCrLf & "Fecha: " & Mdb_Basket_GSM.FechaLocal(szHora) & ", Hora: " & szHora & vbCrLf & "Err: " & ex.ToString, TIPO_MAIL_2)

        End Try
    End Function

    ''' <summary>
    ''' Creates every folder level of a path, one level at a time, and logs each level that fails
    ''' while carrying on with the next.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal path As String)
        Dim Unidad As String = ""
        Dim Directorio As String = ""
        Dim i As Int16

        ' For a UNC path such as \\srv\share\a, res is 1, so Unidad is "\" and Directorio is
        ' srv\share\a. The loop then builds \\srv, \\srv\share and \\srv\share\a.
        Dim res As Int16 = InStr(path, "\\", CompareMethod.Binary)
        If res <> 0 Then
            Unidad = Mid(path, 1, res)
            Directorio = Mid(path, res + 2)
        End If
        ' A drive letter wins over the check above. For C:\dir\sub, res is 2, so Unidad is C: and
        ' Directorio is dir\sub, giving C:\dir and then C:\dir\sub.
        res = InStr(path, ":", CompareMethod.Binary)
        If res <> 0 Then
            Unidad = Mid(path, 1, res)
            Directorio = Mid(path, res + 2)
        End If
        ' With neither form, Directorio stays "" and Split returns one empty element, so only
        ' Unidad plus "\" is checked. A trailing backslash also yields a final empty element.
        Dim aszRuta() As String = Split(Directorio, "\")
        Dim cbRuta As String = Unidad
        For i = 0 To UBound(aszRuta)
            cbRuta = cbRuta & "\" & aszRuta(i)
            ' Each level has its own Try, so a level that cannot be created is logged and the
            ' deeper levels are still attempted.
            Try
                If My.Computer.FileSystem.DirectoryExists(cbRuta) = False Then My.Computer.FileSystem.CreateDirectory(cbRuta)
            Catch ex As Exception
                WriteLog("Error, no se ha podido crear el directorio: " & cbRuta & ", Err: " & ex.ToString)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Gives the canonical decimal text of a whole number, with an optional leading sign. " 42"
    ''' becomes "42" and "-1" stays "-1". "", "4.5" and "x" throw FormatException, and values
    ''' outside Long throw OverflowException, so only plain integers reach the SQL text.
    ''' </summary>
    Private Function IdNumericoSql(ByVal valor As String) As String
        Return Long.Parse(Trim(valor), Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the competition name as stored, untrimmed. It returns "" when no row matches or when
    ''' any exception occurs in the query.
    ''' </summary>
    Public Function GetnbCompeticionGarbetoMySql(ByVal bdMySqlTmp As ADODB.Connection, ByVal idCompe As Integer) As String
        GetnbCompeticionGarbetoMySql = ""

        Dim rs As New ADODB.Recordset
        Dim szSQL As String = "SELECT  nbCompe FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        Try
            rs.Open(szSQL, bdMySqlTmp)
            If rs.EOF = False Then GetnbCompeticionGarbetoMySql = rs.Fields("nbCompe").Value
            rs.Close()
            rs = Nothing
        Catch ex As Exception
        End Try


    End Function

End Module

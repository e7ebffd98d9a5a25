' Pulls a baseball feed in XML from one of two configured URLs, keeps a timestamped copy on the
' local disk and mirrors its regular-season games into the Calendario table through ADO
' recordsets. Each entry point saves the download and then makes two passes over that copy.
' Gsm_CargarCalendarioMLB first inserts games not yet stored. Then either the results pass (PLAYED
' games only: state and scores) or the calendar pass (every game: state, scores and UTC date)
' updates rows that already exist. The passes share state through the module fields and the
' globals strNBA (competition and round) and strParNBA (current match), and ComandoPartidoGsm
' reads strParNBA.game_id to find the row; when a pass changes any row, two external generators
' rebuild the competition's calendar XML and standings.
Imports System.Xml
Imports Microsoft.VisualBasic.MsgBoxResult
Imports Microsoft.VisualBasic.Interaction
Imports System.IO
Module Mdl_Baseball_GSM

    ''' <summary>
    ''' Shared document for the whole module; every loader creates a new instance and reloads it
    ''' from the saved file, so a pass never depends on what an earlier pass left here.
    ''' </summary>
    Private XmlFileEv As XmlDocument
    ''' <summary>
    ''' Reused for the competition, season and round node lists in turn; each loader cleared it or
    ''' overwrote it before reading the next level.
    ''' </summary>
    Private XmlEvents As XmlNodeList
    ''' <summary>
    ''' Match nodes of the round being processed; each *_RS method overwrites it with the child
    ''' "match" elements of its round node.
    ''' </summary>
    Private xmlPar As XmlNodeList
    Private xmlItem As XmlNodeList
    ''' <summary>
    ''' Standings generator; created only when a pass has set bEnviarCalendarioClfMLB.
    ''' </summary>
    Private OE_DllClasificacion As GARRITOR.GARRITOR
    ''' <summary>
    ''' Calendar XML generator; created only when a pass has set bEnviarCalendarioClfMLB, and
    ''' released after the standings call.
    ''' </summary>
    Private OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    ''' <summary>
    ''' Today's date as four-digit year plus two-digit month and day; set at the start of
    ''' ActualizarResultadosMLB.
    ''' </summary>
    Private FechaHoy As String

    ''' <summary>
    ''' Results entry point. The insert pass must run before the results pass: ActualizarResultado
    ''' only updates rows it finds, so a played game that is not yet in Calendario would have its
    ''' result dropped if the order were swapped.
    ''' </summary>
    Public Sub ActualizarResultadosMLB()
        '*********************************
        'Lanza la actualizacion de los resultados 
        '******************
        Dim szFile As String
        Dim disco_file As String
        Dim szFecha As String
        Dim nombreFich As String

        ' Each part is read from the clock and zero-padded, so month 3 becomes "03" and the date
        ' part always has eight digits.
        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = szFecha
        ' The "-hhmmss" suffix keeps several downloads on the same day apart; two runs in the same
        ' second get the same name, and Save overwrites the earlier file.
        szFecha = szFecha & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        ' The perform folder under DiscoLocal is created on first use, because Save fails if the
        ' folder is missing.
        disco_file = DiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(disco_file) Then
            My.Computer.FileSystem.CreateDirectory(disco_file)
        End If
        ' The local copy that every later step reads and that is finally moved to the processed
        ' folder.
        nombreFich = disco_file & "\file_" & szFecha & ".xml"

        szFile = URL_MLB_RESULTADOS_DIA

        Try
            XmlFileEv = New XmlDocument
            ' With no resolver, external resources referenced inside the XML are not fetched while
            ' loading.
            XmlFileEv.XmlResolver = Nothing
            ' The feed is read once from the URL and saved, so both passes below parse the same
            ' snapshot from disk instead of downloading again.
            XmlFileEv.Load(szFile)
            XmlFileEv.Save(nombreFich)
            '***** Cargamos los datos de la competencia *************
            Gsm_CargarCalendarioMLB(nombreFich)

            '****** Actualizamos los Resultados *******
            Gsm_ActualizaResultadosDiaMLB(nombreFich)

            '**** Movemos el archivo al directorio de procesados ******
            Mdb_Basket_GSM.MoverArchivoDirectorioProcesadosPerform("baseballdata", Trim(strNBA.idCompe), "resultados", nombreFich)


        Catch ex As Exception
            ' The two passes catch their own errors, so what arrives here comes from the download,
            ' the save or the final move; it is logged and mailed with the local file name, which
            ' may not exist yet if the download failed.
            WriteLogFutbol("Error, Importar baseball , Err: " & ex.ToString)
            Enviarcorreo(nombreFich, "Importer de Resultados " & " Error Importando calendario MLB", "Error importando el archivo: . ERR: " & ex.ToString, TIPO_MAIL_2)

        End Try

    End Sub
    ''' <summary>
    ''' Calendar entry point: the same download-and-save steps as ActualizarResultadosMLB against
    ''' URL_MLB_CALENDARIO, then the insert pass followed by Gsm_ActualizarCalendario_MLB, which
    ''' also rewrites the state of not-played games and moves changed dates. Unlike the results
    ''' entry point it leaves FechaHoy untouched.
    ''' </summary>
    Public Sub ActualizarCalendarioMLB()
        '*********************************
        'Lanza la actualizacion del archivo calendarios2 de la MLB
        '******************
        Dim szFile As String
        Dim disco_file As String
        Dim szFecha As String
        Dim nombreFich As String

        ' Same timestamp format as in ActualizarResultadosMLB: yyyyMMdd, a dash, then hhmmss, each
        ' part zero-padded.
        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFecha = szFecha & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        ' The folder is created if missing, because Save needs it to exist.
        disco_file = DiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(disco_file) Then
            My.Computer.FileSystem.CreateDirectory(disco_file)
        End If
        ' Calendar and results downloads share this folder and the "file_" prefix; only the
        ' timestamp tells them apart.
        nombreFich = disco_file & "\file_" & szFecha & ".xml"

        szFile = URL_MLB_CALENDARIO

        ' Only the download, save and move can fail into this catch; both passes handle their own
        ' exceptions.
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(szFile)
            XmlFileEv.Save(nombreFich)
            '***** Cargamos los datos de la competencia *************

            Gsm_CargarCalendarioMLB(nombreFich)

            '****** Actualizamos el calendario *******
            Gsm_ActualizarCalendario_MLB(nombreFich)

            '**** Movemos el archivo al directorio de procesados ******
            Mdb_Basket_GSM.MoverArchivoDirectorioProcesadosPerform("baseballdata", Trim(strNBA.idCompe), "Resultados", nombreFich)

        Catch ex As Exception
            WriteLogFutbol("Error, Baseball , Err: " & ex.ToString)
            Enviarcorreo(nombreFich, "Importer de Resultados " & " Error Importando calendario MLB", "ActualizarCalendarioMLB: . ERR: " & ex.ToString, TIPO_MAIL_2)

        End Try
    End Sub
    ''' <summary>
    ''' Insert pass. It loads the file, copies the competition and season header into strNBA, then
    ''' walks the rounds and sends regular-season ones to CargarCalendarioMLB_RS. It has three
    ''' guarded stages: a load error is logged and mailed, a header error ends the method without
    ''' any report, and an error in the round loop is logged and mailed and skips the remaining
    ''' rounds.
    ''' </summary>
    Public Sub Gsm_CargarCalendarioMLB(ByVal szFile As String)
        'sacado de Gsm_ActualizarResultadosDiaNBA

        Dim i1 As Short
        Dim LimiteInf As Short
        Dim LimiteSup As Short
        Dim TipoCampeonato As String

        'Cargamos los datos del calendario
        Try
            ' Reloads from disk rather than reusing the document the caller already loaded, so the
            ' method also works when called with any saved file path.
            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(szFile)

        Catch ex As Exception
            WriteLogFutbol("Error, Gsm_CargarCalendarioMLB, Err: " & ex.ToString)
            Enviarcorreo("", "Importar archivos Gsm MLB , Error importando", "Error importando el archivo: " & szFile & ". Gsm_CargarCalendarioMLB. ERR: " & ex.ToString, TIPO_MAIL_2)

            Exit Sub
        End Try

        Try
            ' Only the first competition node is read; if there is none, Item(0) returns Nothing
            ' and the attribute access throws, which sends control to the silent catch below.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            ' The stored competition id is fixed to 92015 whatever competition_id the feed
            ' carries; every Calendario lookup and insert keys on this value.
            strNBA.idCompe = 92015
            XmlEvents = Nothing

            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
            ' Season header, again from the first node only; a missing season or attribute ends
            ' the method through the same silent catch.
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            XmlEvents = Nothing

        Catch ex As Exception
            ' Leaves with no log or mail, so a feed without a readable header inserts nothing and
            ' gives no notice.
            Exit Sub
        End Try

        Try
            ' Round nodes are read in document order; each round updates strNBA.round and round_id
            ' before its matches are handled.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            LimiteInf = 0
            LimiteSup = XmlEvents.Count

            For i1 = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i1).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i1).SelectSingleNode("@round_id").Value)

                TipoCampeonato = Trim(XmlEvents.Item(i1).SelectSingleNode("@name").Value)
                ' UCase makes the comparison case-insensitive. Only "REGULAR SEASON" does any
                ' work; "PRE SEASON", "ALL START" and any other round name are skipped without
                ' notice.
                Select Case UCase(TipoCampeonato)
                    Case "REGULAR SEASON"
                        ' Both values are set again for each regular-season round, because the
                        ' downstream insert and update code reads them from strNBA and not from
                        ' parameters.
                        strNBA.idCompe = 92015
                        strNBA.bPlayoff = False
                        CargarCalendarioMLB_RS(XmlEvents.Item(i1))

                    Case "PRE SEASON"
                        '****** Temporalmente no hacemos nada

                    Case "ALL START"
                        '******** Temporalmente no hacemos nada

                End Select

            Next i1

            ' Cleared only after all rounds succeed; on an error the document stays referenced
            ' until the next loader replaces it.
            XmlFileEv = Nothing

        Catch ex As Exception
            WriteLogFutbol("Error, Gsm_CargarCalendarioMLB, Err: " & ex.ToString)
            Enviarcorreo(szFile, "Importar archivos Gsm MLB , Error importando", "Error importando el archivo: " & szFile & ". Gsm_CargarCalendarioMLB. ERR: " & ex.ToString, TIPO_MAIL_2)
        End Try


    End Sub
    ''' <summary>
    ''' Handles one regular-season round of the insert pass: each match node is copied into
    ''' strParNBA, its teams are mapped to local ids, and CasarEnCalendarioGS_SinHora adds the game
    ''' if it is missing. PonerJornadaNBA(92015) then runs once for the round, after every insert.
    ''' </summary>
    Public Sub CargarCalendarioMLB_RS(ByVal XmlNd As System.Xml.XmlNode)
        Dim i1 As Short
        Dim wNo As Object
        Dim LimiteInf As Short
        Dim LimiteSup As Short
        Dim nombreequipo As String
        Dim codigoequipo As String
        ' Only direct "match" children of the round node are selected, so matches nested deeper
        ' are not seen.
        xmlPar = XmlNd.SelectNodes("match")
        ' With zero matches the method returns at once, so PonerJornadaNBA is not called for an
        ' empty round.
        Dim nEventos As Integer = xmlPar.Count
        Dim AuxIdCamOE As Integer = 0
        Dim AuxCodFase As Integer = 0
        Dim AuxJornadaCump As Integer = 0
        Dim nStrPartido As String = ""
        Dim nFechaActual As String = ""
        Dim nFechaPartido As String = ""
        Dim nMensaje As String = ""
        Dim UltJornadaAcabada As Boolean
        Dim sIdCamp As String = ""
        Dim nIdLoc As String
        Dim nIdVis As String
        Dim eIdLoc As String
        Dim dNbLoc As String

        'sacado de Gsm_ActualizarResultadosDiaNBA

        If xmlPar.Count = 0 Then Exit Sub

        'Tratamos este archivo
        LimiteInf = 0
        LimiteSup = xmlPar.Count - 1
        For i1 = 0 To xmlPar.Count - 1
            'iniciamos la estructura
            ResetStrParNBA()
            ' This attribute read is unguarded and the method has no Try: a match without match_id
            ' throws to Gsm_CargarCalendarioMLB, which stops the remaining matches and rounds of
            ' the file.
            strParNBA.game_id = Trim(xmlPar.Item(i1).SelectSingleNode("@match_id").Value)

            ' The feed's team A is stored as the home side and team B as the away side.
            strParNBA.home_team_id = Trim(xmlPar.Item(i1).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i1).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i1).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i1).SelectSingleNode("@team_B_name").Value)

            ' A blank time_utc gives midnight: date D with time "19:05:00" becomes "DT19:05:00",
            ' and with an empty time "DT00:00:00". A missing time_utc attribute throws instead of
            ' counting as blank.
            If Trim(xmlPar.Item(i1).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(i1).SelectSingleNode("@date_utc").Value) & "T00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(i1).SelectSingleNode("@date_utc").Value) & "T" & Trim(xmlPar.Item(i1).SelectSingleNode("@time_utc").Value)
            End If

            ' IdEq LOC
            dNbLoc = ""
            eIdLoc = ""
            ' Maps the feed team id to the local team code; dNbLoc and eIdLoc are reset before
            ' each call and their values afterwards are not read here.
            strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(20, strParNBA.home_team_id, dNbLoc, eIdLoc)
            ' IdEq VIS
            dNbLoc = ""
            eIdLoc = ""
            ' The away side reuses the same two scratch variables, reset again so nothing from the
            ' home lookup is passed in.
            strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(20, strParNBA.away_team_id, dNbLoc, eIdLoc)

            ' Verificamos si el partido existe en el Calendario de Elvitra y si no, lo ponemos
            nStrPartido = ""
            ' Works entirely from strNBA and strParNBA as filled above, so these fields must be
            ' complete before this call.
            CasarEnCalendarioGS_SinHora()

        Next i1

        ' Runs once per round, after all its games are inserted; the fixed 92015 matches the
        ' idCompe written into every new row.
        PonerJornadaNBA(92015)

    End Sub
    ''' <summary>
    ''' A game is identified by idCompe plus the feed match id. An existing row is never changed
    ''' here, even when its date or teams differ from the feed. Any error is logged and mailed, and
    ''' the game is not inserted.
    ''' </summary>
    Public Sub CasarEnCalendarioGS_SinHora()
        'IMPORTAMOS EN EL CALENDARIO DE ELVITRA EL PARTIDO
        Dim SqlStr As String
        Dim nTemporada As Integer
        Dim nCamp As String
        Dim dIdLoc As String
        Dim dIdVis As String
        Dim unq As String
        Dim nameFicheroF0 As String
        Dim oRs As ADODB.Recordset

        ' idCompe is placed into the SQL text as a number taken from strNBA; the match id goes
        ' through the single "?" parameter that ComandoPartidoGsm fills from strParNBA.game_id.
        SqlStr = "SELECT * FROM Calendario"
        SqlStr = SqlStr & " WHERE idCompe = " & Trim(strNBA.idCompe)
        SqlStr = SqlStr & " AND idCalGsm = ?"
        oRs = New ADODB.Recordset
        Try
            ' Opened with cursor and lock options that allow AddNew and Update on the same
            ' recordset.
            oRs.Open(ComandoPartidoGsm(SqlStr), , 2, 3)

            ' An existing row is left untouched; the recordset is closed before the early return.
            If Not oRs.EOF Then
                'Si Existe, no hace nada
                oRs.Close()
                oRs = Nothing
                Exit Sub
            End If

            ' New row; fields assigned below stay pending until Update.
            oRs.AddNew()
            oRs("idCompe").Value = strNBA.idCompe
            oRs("idCalGsm").Value = strParNBA.game_id
            ' import idLoc y idVis del Xml
            oRs("idloc").Value = strParNBA.idLoc
            oRs("idVis").Value = strParNBA.idVis
            ' The row's own id comes from GetIdCal for the competition, not from the feed.
            oRs("idCal").Value = GetIdCal(strNBA.idCompe)

            ' Team names are looked up by the local ids resolved in CargarCalendarioMLB_RS, not
            ' copied from the feed's names.
            oRs("nbLoc").Value = GetAttrEquipoGs(strParNBA.idLoc, "nbEquipo")
            oRs("nbVis").Value = GetAttrEquipoGs(strParNBA.idVis, "nbEquipo")
            ' FechaUTC keeps the feed string as built by the caller, and ActualizarEnCalendarioGs
            ' later compares it text to text, so the two must use the same format.
            oRs("FechaUTC").Value = strParNBA.dateUTC
            Dim horari As String = ""
            ' horari is passed to FechaLocal and its value afterwards is written to Hora, so Fecha
            ' and Hora come from the same call.
            oRs("Fecha").Value = FechaLocal(horari)
            oRs("Hora").Value = horari
            oRs("PaisLoc").Value = "USA"
            oRs("PaisVis").Value = "USA"
            ' New games start in state 0; the update passes compare their feed state against this
            ' value.
            oRs("idEstado").Value = 0
            ' CInt fails on an empty or non-numeric stadium attribute; the exception skips Update,
            ' so the row is not written.
            oRs("idEstadio").Value = CInt(GetAttrEquipoGs(strParNBA.idLoc, "idEstadio"))
            Dim hoursnbacopy As String
            ' FechaNBA is derived from the same UTC string stored in FechaUTC.
            hoursnbacopy = FechaNBA(strParNBA.dateUTC)
            oRs("FechaNBA").Value = hoursnbacopy
            ' Phase and round number start at 0 here; PonerJornadaNBA runs after the round's
            ' inserts.
            oRs("CodFase").Value = 0
            oRs("Jornada").Value = 0
            ' usrAlta is built as yyyyMMdd, a dash, the machine name and a fixed suffix, so
            ' inserts from this import can be told apart from manual ones.
            FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            usr = FechaHora & "-" & Maquina & "-AUTO de GSM"
            oRs("usrAlta").Value = usr
            ' Writes the pending row; nothing is saved before this call.
            oRs.Update()

            horari = "No existia en el calendario de Elvitra España el partido de la competicion " & strNBA.compeOE & vbCrLf

            horari = horari & "FechaUTC: " & strParNBA.dateUTC & vbCrLf
            horari = horari & "Eq Loc: " & strParNBA.home_team & "(" & Trim(strParNBA.home_team_id) & ")" & vbCrLf
            horari = horari & "Eq Vis: " & strParNBA.away_team & "(" & Trim(strParNBA.away_team_id) & ")" & vbCrLf
            horari = horari & "GSM idPartido: " & Trim(strParNBA.game_id) & vbCrLf
            horari = horari & "Casa el partido utilizando el mantenimiento de calendarios o pon bien sus datos (Fecha UTC, local Visitante)."

            oRs.Close()
            oRs = Nothing
        Catch ex As Exception
            ' CerrarRecordset closes the recordset whatever point the error came from, before the
            ' mail is sent.
            CerrarRecordset(oRs)
            oRs = Nothing
            WriteLogFutbol("Error, CasarEnCalendarioGS_SinHora, partido GSM " & Trim(strParNBA.game_id) & ", Err: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados : Error insertando partido MLB", "CasarEnCalendarioGS_SinHora, partido GSM " & Trim(strParNBA.game_id) & ", err: " & ex.ToString, TIPO_MAIL_2)
        End Try

    End Sub
    ''' <summary>
    ''' Results pass: it loads the file, reads the header only when a competition node exists, and
    ''' sends each regular-season round to ActualizarResultadosDia_MLB_RS. Load, header and
    ''' round-loop errors are mailed but not written to the log.
    ''' </summary>
    Public Sub Gsm_ActualizaResultadosDiaMLB(ByVal szFile As String)
        Dim i1 As Short
        Dim LimiteInf As Short
        Dim LimiteSup As Short
        Dim TipoCampeonato As String

        ' Cleared once per file; the results round method only ever sets it to True, so after one
        ' round with changes it stays True for later rounds of the same file.
        bEnviarCalendarioClfMLB = False

        'Cargamos los datos del calendario
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(szFile)

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM Baseball", "GSM_ActualizarResultadosDiaMLB, err: " & ex.ToString, TIPO_MAIL_1)
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            ' A feed without any competition node deletes the downloaded file and returns without
            ' a report.
            If XmlEvents.Count > 0 Then
                strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
                strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
                strNBA.idCompe = 92015
                XmlEvents = Nothing

                XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
                ' Only the competition node is checked; a missing season node still throws here
                ' and ends the method through the catch below.
                strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
                strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
                XmlEvents = Nothing
            Else
                XmlEvents = Nothing
                My.Computer.FileSystem.DeleteFile(szFile)
                Exit Sub
            End If

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM Baseball", "GSM_ActualizarResultadosDiaMLB, err: " & ex.ToString, TIPO_MAIL_1)
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            LimiteInf = 0
            LimiteSup = XmlEvents.Count

            ' Same round dispatch as the insert pass: only names equal to "REGULAR SEASON",
            ' ignoring case, are processed.
            For i1 = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i1).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i1).SelectSingleNode("@round_id").Value)

                TipoCampeonato = Trim(XmlEvents.Item(i1).SelectSingleNode("@name").Value)
                Select Case UCase(TipoCampeonato)
                    Case "REGULAR SEASON"
                        ' Set for each regular-season round because ActualizarResultado reads
                        ' bPlayoff and idCompe from strNBA.
                        strNBA.idCompe = 92015
                        strNBA.bPlayoff = False
                        ActualizarResultadosDia_MLB_RS(XmlEvents.Item(i1))

                    Case "PRE SEASON"
                        '****** Temporalmente no hacemos nada

                    Case "ALL START"
                        '******** Temporalmente no hacemos nada

                End Select

            Next i1

            ' Released only on success; on an error the document stays referenced until the next
            ' load.
            XmlFileEv = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM Baseball", "GSM_ActualizarResultadosDiaMLB, err: " & ex.ToString, TIPO_MAIL_1)
        End Try


    End Sub
    ''' <summary>
    ''' Results for one round: every match is parsed into strParNBA, but only matches whose status
    ''' is PLAYED reach ActualizarResultado. When any update changed a row, the calendar XML and
    ''' then the standings for strNBA.idCompe are regenerated once after the loop.
    ''' </summary>
    Public Sub ActualizarResultadosDia_MLB_RS(ByVal XmlNodo As System.Xml.XmlNode)
        Dim i1 As Short
        Dim LimiteInf As Integer
        Dim LimiteSup As Integer
        Dim j As Integer
        Dim idPartido As Integer
        Dim numJor As Integer
        Dim wNo As Object
        xmlPar = XmlNodo.SelectNodes("match")
        Dim nEventos As Integer = xmlPar.Count
        Dim nombreFichTemp As String
        Dim VisitanteNombre As String
        Dim LocalNombre As String
        Dim Contador As Integer = 0
        Dim AuxIdCamOE As Integer = 0
        Dim AuxCodFase As Integer = 0
        Dim AuxJornadaCump As Integer = 0
        Dim idDivision As Integer
        Dim nStrPartido As String = ""
        Dim nFechaActual As String = ""
        Dim nAuxHora As String = ""
        Dim nFechaPartido As String = ""
        Dim nMensaje As String = ""
        Dim UltJornadaAcabada As Boolean
        Dim nIdCompe As String
        Dim sIdCamp As String = ""
        Dim nIdLoc As String
        Dim nIdVis As String
        Dim eIdLoc As String
        Dim eIdVis As String
        Dim dNbLoc As String
        Dim dNbVis As String
        Dim SqlStr As String
        'sacado de Gsm_ActualizarResultadosDiaNBA

        'Tratamos este archivo
        For i1 = 0 To xmlPar.Count - 1
            'iniciamos la estructura
            ResetStrParNBA()
            ' Unguarded, like the team and date reads below: a missing attribute throws to
            ' Gsm_ActualizaResultadosDiaMLB and skips the remaining matches of the file.
            strParNBA.game_id = Trim(xmlPar.Item(i1).SelectSingleNode("@match_id").Value)

            strParNBA.home_team_id = Trim(xmlPar.Item(i1).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i1).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i1).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i1).SelectSingleNode("@team_B_name").Value)

            If Trim(xmlPar.Item(i1).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(i1).SelectSingleNode("@date_utc").Value) & "T00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(i1).SelectSingleNode("@date_utc").Value) & "T" & Trim(xmlPar.Item(i1).SelectSingleNode("@time_utc").Value)
            End If

            ' IdEq LOC
            dNbLoc = ""
            eIdLoc = ""
            ' Team ids are resolved although ActualizarResultado finds the row by match id only.
            strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(20, strParNBA.home_team_id, dNbLoc, eIdLoc)
            ' IdEq VIS
            dNbVis = ""
            eIdVis = ""
            strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(20, strParNBA.away_team_id, dNbVis, eIdVis)

            'Buscamos en el calendario para buscar el resultado
            Try
                ' Each score attribute is read in its own Try: a missing attribute makes
                ' SelectSingleNode return Nothing, .Value throws, and the field becomes "", which
                ' ActualizarResultado treats as "leave this column unchanged".
                strParNBA.p1s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p1s_A").Value)
            Catch ex As Exception
                strParNBA.p1s_A = ""
            End Try
            Try
                strParNBA.p2s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p2s_A").Value)
            Catch ex As Exception
                strParNBA.p2s_A = ""
            End Try
            Try
                strParNBA.p3s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p3s_A").Value)
            Catch ex As Exception
                strParNBA.p3s_A = ""
            End Try
            Try
                strParNBA.p4s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p4s_A").Value)
            Catch ex As Exception
                strParNBA.p4s_A = ""
            End Try
            Try
                ' The eps attributes are written to the fifth score columns, ResL5 for team A and
                ' ResV5 for team B.
                strParNBA.eps_A = Trim(xmlPar.Item(i1).SelectSingleNode("@eps_A").Value)
            Catch ex As Exception
                strParNBA.eps_A = ""
            End Try
            Try
                strParNBA.p1s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p1s_B").Value)
            Catch ex As Exception
                strParNBA.p1s_B = ""
            End Try
            Try
                strParNBA.p2s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p2s_B").Value)
            Catch ex As Exception
                strParNBA.p2s_B = ""
            End Try
            Try
                strParNBA.p3s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p3s_B").Value)
            Catch ex As Exception
                strParNBA.p3s_B = ""
            End Try
            Try
                strParNBA.p4s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p4s_B").Value)
            Catch ex As Exception
                strParNBA.p4s_B = ""
            End Try
            Try
                strParNBA.eps_B = Trim(xmlPar.Item(i1).SelectSingleNode("@eps_B").Value)
            Catch ex As Exception
                strParNBA.eps_B = ""
            End Try
            Try
                ' Final scores feed ResLoc and ResVis; like the periods, an absent value leaves
                ' the stored score as it is.
                strParNBA.fs_A = Trim(xmlPar.Item(i1).SelectSingleNode("@fs_A").Value)
            Catch ex As Exception
                strParNBA.fs_A = ""
            End Try
            Try
                strParNBA.fs_B = Trim(xmlPar.Item(i1).SelectSingleNode("@fs_B").Value)
            Catch ex As Exception
                strParNBA.fs_B = ""
            End Try
            Try
                strParNBA.status = Trim(xmlPar.Item(i1).SelectSingleNode("@status").Value)
            Catch ex As Exception
                strParNBA.status = ""
            End Try

            ' Compared in upper case, so "Played" also counts; any other status, including an
            ' empty one, makes no database call at all.
            Select Case UCase(strParNBA.status)
                Case "PLAYED"
                    ' State 7 is what ActualizarResultado writes and compares against the stored
                    ' idEstado.
                    strParNBA.idEstado = 7
                    ' The flag only moves from False to True; a match with no changes never clears
                    ' what an earlier match set.
                    If ActualizarResultado() Then bEnviarCalendarioClfMLB = True
            End Select

        Next i1

        ' generar clasificacion cuando se actualicen partidos.
        If bEnviarCalendarioClfMLB Then

            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            ' Selection string for the calendar generator, e.g. idCompe 92015 gives "COM=92015".
            Dim StrFichero As String = "COM=" & Trim(strNBA.idCompe)

            Dim nombre_fichero As String = ""
            Try
                ' A non-zero return code counts as a failure; nombre_fichero, passed in empty, is
                ' added to the log line and mail text.
                Contador = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, StrFichero, nombre_fichero)
                If Contador <> 0 Then
                    FuncionesComunes.WriteLog("Error Generando calendario (CNC), Importando resultados de la MLB de GSM, err:" & nombre_fichero)
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la MLB de GSM, err: " & Trim(Contador) & ", " & nombre_fichero, TIPO_MAIL_1)

                End If
            Catch ex As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la MLB de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try

            '/////////// GENERAR CLASIFICACION
            OE_DllClasificacion = New GARRITOR.GARRITOR
            ' The standings request becomes
            ' "COM=92015&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=0" for competition
            ' 92015.
            StrFichero = ""
            StrFichero = "COM=" & Trim(strNBA.idCompe)
            StrFichero = StrFichero & "&FAS=0"
            StrFichero = StrFichero & "&JORINI=0"
            StrFichero = StrFichero & "&JORFIN=0"
            StrFichero = StrFichero & "&XMLCODUNICO=0"
            StrFichero = StrFichero & "&XML=1"
            StrFichero = StrFichero & "&CLFFIN=0"
            nombre_fichero = ""
            Try
                OE_DllClasificacion = New GARRITOR.GARRITOR
                ' Runs after the calendar XML call and even when that call failed; its own
                ' non-zero code or exception is only mailed.
                Contador = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", DiscoOnline, Directorio_Online, StrFichero, nombre_fichero)
                If Contador <> 0 Then
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", "Competicion: " & Trim(strNBA.compeOE) & ", ID = " & Trim(strNBA.idCompe) & " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " & nombre_fichero, TIPO_MAIL_1)


                End If
            Catch ex As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la MLB de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try

            OE_DllGenerador = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Writes one PLAYED game's state and scores to its Calendario row, found by strNBA.idCompe and
    ''' strParNBA.game_id. It returns True only when at least one column differed and Update ran; a
    ''' game not found, with nothing to change or ending in an error returns False.
    ''' </summary>
    Public Function ActualizarResultado() As Boolean
        'Actualizamos el resultado del partido que nos indica el avr
        Dim ResOK As Boolean = False
        Dim HayCambios As Boolean = False
        Dim oRs As ADODB.Recordset

        Try
            Dim SqlStr As String

            SqlStr = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strNBA.idCompe)
            SqlStr = SqlStr & " AND idCalGsm = ?"
            oRs = New ADODB.Recordset
            ' Opened updatable so changed columns can be written back with Update below.
            oRs.Open(ComandoPartidoGsm(SqlStr), , 2, 3)
            If Not oRs.EOF Then
                ' The local row id is stored in strParNBA for code that runs after this call.
                strParNBA.idPartidoGs = (oRs("idCal").Value)

                ' A state change alone counts as a change, even when the scores are the same.
                If Not (oRs("idEstado").Value = strParNBA.idEstado) Then
                    oRs("idEstado").Value = strParNBA.idEstado
                    ' For playoff games that just reached state 7, strF1 is filled from the stored
                    ' row before CalcularResultadoPlayOffMySql computes the value stored in Clf.
                    If strNBA.bPlayoff Then
                        If strParNBA.idEstado = 7 Then
                            strF1.idCompe = strNBA.idCompe
                            strF1.CodFase = CShort(oRs("codFase").Value)
                            strF1.Jornada = CShort(oRs("Jornada").Value)
                            strF1.idLoc = CInt(oRs("idLoc").Value)
                            strF1.idVis = CInt(oRs("idVis").Value)

                            '******* Ponemos el campo Cla = ganador *********************

                            oRs("Clf").Value = CalcularResultadoPlayOffMySql(strNBA.nVictorias)
                        End If
                    End If
                    HayCambios = True
                End If
                ' IsNumeric skips "" and non-numbers. With fs_A "5" and ResLoc 3 the column
                ' becomes 5 and HayCambios turns True; with ResLoc already 5 nothing is written.
                If IsNumeric(strParNBA.fs_A) Then
                    If Not (oRs("ResLoc").Value = CInt(strParNBA.fs_A)) Then
                        oRs("ResLoc").Value = CInt(strParNBA.fs_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.fs_B) Then
                    If Not (oRs("ResVis").Value = CInt(strParNBA.fs_B)) Then
                        oRs("ResVis").Value = CInt(strParNBA.fs_B)
                        HayCambios = True
                    End If
                End If
                ' Periods one to four of team A go to ResL1..ResL4 under the same rule: written
                ' only when numeric and different.
                If IsNumeric(strParNBA.p1s_A) Then
                    If Not (oRs("ResL1").Value = CInt(strParNBA.p1s_A)) Then
                        oRs("ResL1").Value = CInt(strParNBA.p1s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_A) Then
                    If Not (oRs("ResL2").Value = CInt(strParNBA.p2s_A)) Then
                        oRs("ResL2").Value = CInt(strParNBA.p2s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_A) Then
                    If Not (oRs("ResL3").Value = CInt(strParNBA.p3s_A)) Then
                        oRs("ResL3").Value = CInt(strParNBA.p3s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p4s_A) Then
                    If Not (oRs("ResL4").Value = CInt(strParNBA.p4s_A)) Then
                        oRs("ResL4").Value = CInt(strParNBA.p4s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_A) Then
                    If Not (oRs("ResL5").Value = CInt(strParNBA.eps_A)) Then
                        oRs("ResL5").Value = CInt(strParNBA.eps_A)
                        HayCambios = True
                    End If
                End If
                ' Team B periods mirror team A into ResV1..ResV4, with eps_B in ResV5.
                If IsNumeric(strParNBA.p1s_B) Then
                    If Not (oRs("ResV1").Value = CInt(strParNBA.p1s_B)) Then
                        oRs("ResV1").Value = CInt(strParNBA.p1s_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_B) Then
                    If Not (oRs("ResV2").Value = CInt(strParNBA.p2s_B)) Then
                        oRs("ResV2").Value = CInt(strParNBA.p2s_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_B) Then
                    If Not (oRs("ResV3").Value = CInt(strParNBA.p3s_B)) Then
                        oRs("ResV3").Value = CInt(strParNBA.p3s_B)
                        HayCambios = True
                    End If
                End If

                If IsNumeric(strParNBA.p4s_B) Then
                    If Not (oRs("ResV4").Value = CInt(strParNBA.p4s_B)) Then
                        oRs("ResV4").Value = CInt(strParNBA.p4s_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_B) Then
                    If Not (oRs("ResV5").Value = CInt(strParNBA.eps_B)) Then
                        oRs("ResV5").Value = CInt(strParNBA.eps_B)
                        HayCambios = True
                    End If
                End If

                ' Skipping Update for an unchanged row leaves it as it was and keeps the return
                ' value False, so regeneration is not triggered for it.
                If HayCambios Then oRs.Update()
            End If
            oRs.Close()
            oRs = Nothing

            ' The result is exactly HayCambios.
            ResOK = HayCambios
            If HayCambios Then ResOK = True
        Catch ex As Exception
            ' Columns assigned before the error are not saved, since Update is never reached; the
            ' recordset is closed and False is returned.
            WriteLogFutbol("Error importando resultados de " & strNBA.compeOE & ", error: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados " & ". Error importando resultados de  " & strNBA.compeOE & " ActualizarResultado, err:", ex.ToString, TIPO_MAIL_2)
            CerrarRecordset(oRs)
            oRs = Nothing

        End Try

        Return ResOK

    End Function
    ''' <summary>
    ''' Calendar pass: the same load, header and round steps as the insert pass, but regular-season
    ''' rounds go to ActualizarCalendarioMLB_RS. Unlike the insert pass, a header error is mailed
    ''' rather than ignored.
    ''' </summary>
    Public Sub Gsm_ActualizarCalendario_MLB(ByVal szFile As String)
        Dim i1 As Short
        Dim LimiteInf As Short
        Dim LimiteSup As Short
        Dim TipoCampeonato As String

        'Cargamos los datos del calendario
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(szFile)

        Catch ex As Exception
            WriteLogFutbol("Error, Gsm_ActualizarCalendario_MLB, Err: " & ex.ToString)
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm MLB , Error importando", "Error importando el archivo: " & szFile & ". Gsm_ActualizarCalendario_MLB. ERR: " & ex.ToString, TIPO_MAIL_2)

            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            ' No count check here: an empty competition list throws, and the catch below mails and
            ' returns.
            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            ' Fixed to 92015 like the other passes, so updates only touch rows of that
            ' competition.
            strNBA.idCompe = 92015
            XmlEvents = Nothing

            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            XmlEvents = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm MLB , Error importando", "Error importando el archivo: " & szFile & ". Gsm_ActualizarCalendario_MLB. ERR: " & ex.ToString, TIPO_MAIL_2)

            Exit Sub
        End Try


        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            LimiteInf = 0
            LimiteSup = XmlEvents.Count

            For i1 = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i1).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i1).SelectSingleNode("@round_id").Value)

                TipoCampeonato = Trim(XmlEvents.Item(i1).SelectSingleNode("@name").Value)
                ' Only "REGULAR SEASON" rounds, ignoring case, are processed; all other round
                ' names are skipped.
                Select Case UCase(TipoCampeonato)
                    Case "REGULAR SEASON"
                        strNBA.idCompe = 92015
                        strNBA.bPlayoff = False
                        ActualizarCalendarioMLB_RS(XmlEvents.Item(i1))

                    Case "PRE SEASON"
                        '****** Temporalmente no hacemos nada

                    Case "ALL START"
                        '******** Temporalmente no hacemos nada

                End Select

            Next i1

            ' Released only when every round finished without an exception.
            XmlFileEv = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm MLB , Error importando", "Error importando el archivo: " & szFile & ". Gsm_ActualizarCalendario_MLB. ERR: " & ex.ToString, TIPO_MAIL_2)

        End Try
    End Sub
    ''' <summary>
    ''' Calendar update for one round: every match is parsed and passed to ActualizarEnCalendarioGs
    ''' whatever its status, so state, scores and date are brought in line with the feed. It
    ''' regenerates calendar XML and standings once if any row changed.
    ''' </summary>
    Public Sub ActualizarCalendarioMLB_RS(ByVal XmlNd As System.Xml.XmlNode)
        Dim i1 As Short
        Dim wNo As Object
        Dim LimiteInf As Short
        Dim LimiteSup As Short
        Dim nombreequipo As String
        Dim codigoequipo As String
        ' Reset at the start of each round, so regeneration below reflects changes in this round
        ' only.
        bEnviarCalendarioClfMLB = False

        xmlPar = XmlNd.SelectNodes("match")
        Dim nEventos As Integer = xmlPar.Count
        Dim Contador As Integer
        Dim AuxIdCamOE As Integer = 0
        Dim AuxCodFase As Integer = 0
        Dim AuxJornadaCump As Integer = 0
        Dim nStrPartido As String = ""
        Dim nFechaActual As String = ""
        Dim nFechaPartido As String = ""
        Dim nMensaje As String = ""
        Dim UltJornadaAcabada As Boolean
        Dim sIdCamp As String = ""
        Dim nIdLoc As String
        Dim nIdVis As String
        Dim eIdLoc As String
        Dim dNbLoc As String

        'sacado de Gsm_ActualizarResultadosDiaNBA

        'Tratamos este archivo
        For i1 = 0 To xmlPar.Count - 1
            'iniciamos la estructura
            ResetStrParNBA()
            strParNBA.game_id = Trim(xmlPar.Item(i1).SelectSingleNode("@match_id").Value)

            strParNBA.home_team_id = Trim(xmlPar.Item(i1).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i1).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i1).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i1).SelectSingleNode("@team_B_name").Value)

            ' Builds the same "dateTtime" text the insert pass stored, so the text comparison of
            ' FechaUTC in ActualizarEnCalendarioGs only reports a change when the feed really
            ' moved the game.
            If Trim(xmlPar.Item(i1).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(i1).SelectSingleNode("@date_utc").Value) & "T00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(i1).SelectSingleNode("@date_utc").Value) & "T" & Trim(xmlPar.Item(i1).SelectSingleNode("@time_utc").Value)
            End If
            ' IdEq LOC
            dNbLoc = ""
            eIdLoc = ""
            strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(20, strParNBA.home_team_id, dNbLoc, eIdLoc)
            ' IdEq VIS
            dNbLoc = ""
            eIdLoc = ""
            strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(20, strParNBA.away_team_id, dNbLoc, eIdLoc)

            'Buscamos en el calendario para buscar el resultado
            Try
                strParNBA.p1s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p1s_A").Value)
            Catch ex As Exception
                strParNBA.p1s_A = ""
            End Try
            Try
                strParNBA.p2s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p2s_A").Value)
            Catch ex As Exception
                strParNBA.p2s_A = ""
            End Try
            Try
                strParNBA.p3s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p3s_A").Value)
            Catch ex As Exception
                strParNBA.p3s_A = ""
            End Try
            Try
                strParNBA.p4s_A = Trim(xmlPar.Item(i1).SelectSingleNode("@p4s_A").Value)
            Catch ex As Exception
                strParNBA.p4s_A = ""
            End Try
            Try
                strParNBA.eps_A = Trim(xmlPar.Item(i1).SelectSingleNode("@eps_A").Value)
            Catch ex As Exception
                strParNBA.eps_A = ""
            End Try
            Try
                strParNBA.p1s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p1s_B").Value)
            Catch ex As Exception
                strParNBA.p1s_B = ""
            End Try
            Try
                strParNBA.p2s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p2s_B").Value)
            Catch ex As Exception
                strParNBA.p2s_B = ""
            End Try
            Try
                strParNBA.p3s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p3s_B").Value)
            Catch ex As Exception
                strParNBA.p3s_B = ""
            End Try
            Try
                strParNBA.p4s_B = Trim(xmlPar.Item(i1).SelectSingleNode("@p4s_B").Value)
            Catch ex As Exception
                strParNBA.p4s_B = ""
            End Try
            Try
                strParNBA.eps_B = Trim(xmlPar.Item(i1).SelectSingleNode("@eps_B").Value)
            Catch ex As Exception
                strParNBA.eps_B = ""
            End Try
            Try
                strParNBA.fs_A = Trim(xmlPar.Item(i1).SelectSingleNode("@fs_A").Value)
            Catch ex As Exception
                strParNBA.fs_A = ""
            End Try
            Try
                strParNBA.fs_B = Trim(xmlPar.Item(i1).SelectSingleNode("@fs_B").Value)
            Catch ex As Exception
                strParNBA.fs_B = ""
            End Try
            ' Status sets the state: "PLAYED" gives 7 and every other value, or a missing
            ' attribute, gives 0. A stored game in state 7 whose feed status is anything else is
            ' therefore written back to 0.
            Try
                strParNBA.status = Trim(xmlPar.Item(i1).SelectSingleNode("@status").Value)

                Select Case UCase(strParNBA.status)
                    Case "PLAYED"
                        strParNBA.idEstado = 7

                    Case "FIXTURE"
                        strParNBA.idEstado = 0

                    Case Else
                        strParNBA.idEstado = 0

                End Select

            Catch ex As Exception
                strParNBA.status = ""
                strParNBA.idEstado = 0
            End Try


            ' Called for every match, played or not; only a True result sets the flag.
            If ActualizarEnCalendarioGs() Then bEnviarCalendarioClfMLB = True
        Next i1
        ' generar clasificacion cuando se actualicen partidos.
        If bEnviarCalendarioClfMLB Then

            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Dim StrFichero As String = "COM=" & Trim(strNBA.idCompe)

            Dim nombre_fichero As String = ""
            Try
                ' Same calendar XML request as in the results pass: "COM=" plus the competition
                ' id, with a non-zero code logged and mailed.
                Contador = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, StrFichero, nombre_fichero)
                If Contador <> 0 Then
                    FuncionesComunes.WriteLog("Error Generando calendario (CNC), archivo: " & strPartidoF1_F3.FicheroF1_F3 & ", err:" & nombre_fichero)
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la MLB de GSM, err: " & Trim(Contador) & ", " & nombre_fichero, TIPO_MAIL_1)

                End If
            Catch ex As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la MLB de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try


            '/////////// GENERAR CLASIFICACION
            Try
                ' The standings query string is built inside the Try, so any exception while
                ' building or calling it is mailed without stopping the method.
                OE_DllClasificacion = New GARRITOR.GARRITOR
                StrFichero = ""
                StrFichero = "COM=" & Trim(strNBA.idCompe)
                StrFichero = StrFichero & "&FAS=0"
                StrFichero = StrFichero & "&JORINI=0"
                StrFichero = StrFichero & "&JORFIN=0"
                StrFichero = StrFichero & "&XMLCODUNICO=0"
                StrFichero = StrFichero & "&XML=1"
                StrFichero = StrFichero & "&CLFFIN=0"
                nombre_fichero = ""

                OE_DllClasificacion = New GARRITOR.GARRITOR
                Contador = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", DiscoOnline, Directorio_Online, StrFichero, nombre_fichero)
                If Contador <> 0 Then
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", "Competicion: " & Trim(strNBA.compeOE) & ", ID = " & Trim(strNBA.idCompe) & " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " & Trim(Contador) & ", " & nombre_fichero, TIPO_MAIL_1)
                End If

                ' Released after a call that succeeded or returned a code; on an exception the
                ' reference remains until the next pass.
                OE_DllClasificacion = Nothing
            Catch ex As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la MLB de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try

            OE_DllGenerador = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Calendar-pass version of ActualizarResultado: the same match lookup and the same state and
    ''' score rules without the playoff step, plus moving the game when its UTC date changed. It
    ''' returns True only when Update ran.
    ''' </summary>
    Public Function ActualizarEnCalendarioGs() As Boolean
        'Buscamos en el calendario para buscar el resultado
        Dim ResOK As Boolean = False
        Dim HayCambios As Boolean = False
        Dim oRs As ADODB.Recordset
        Dim SqlStr As String
        Dim NuevoEstado As Integer
        Dim i As Short
        Dim nFecha As String
        Dim nNombrePartido As String
        Dim nHora As String

        Dim sFechaUTCAnterior As String

        Try

            SqlStr = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strNBA.idCompe)
            SqlStr = SqlStr & " AND idCalGsm = ?"
            oRs = New ADODB.Recordset
            oRs.Open(ComandoPartidoGsm(SqlStr), , 2, 3)
            If Not oRs.EOF Then
                strParNBA.idPartidoGs = (oRs("idCal").Value)

                ' The feed state from ActualizarCalendarioMLB_RS (7 or 0) replaces the stored one
                ' whenever they differ.
                If Not (oRs("idEstado").Value = strParNBA.idEstado) Then
                    oRs("idEstado").Value = strParNBA.idEstado
                    HayCambios = True
                End If
                If IsNumeric(strParNBA.fs_A) Then
                    If Not (oRs("ResLoc").Value = CInt(strParNBA.fs_A)) Then
                        oRs("ResLoc").Value = CInt(strParNBA.fs_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.fs_B) Then
                    If Not (oRs("ResVis").Value = CInt(strParNBA.fs_B)) Then
                        oRs("ResVis").Value = CInt(strParNBA.fs_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p1s_A) Then
                    If Not (oRs("ResL1").Value = CInt(strParNBA.p1s_A)) Then
                        oRs("ResL1").Value = CInt(strParNBA.p1s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_A) Then
                    If Not (oRs("ResL2").Value = CInt(strParNBA.p2s_A)) Then
                        oRs("ResL2").Value = CInt(strParNBA.p2s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_A) Then
                    If Not (oRs("ResL3").Value = CInt(strParNBA.p3s_A)) Then
                        oRs("ResL3").Value = CInt(strParNBA.p3s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p4s_A) Then
                    If Not (oRs("ResL4").Value = CInt(strParNBA.p4s_A)) Then
                        oRs("ResL4").Value = CInt(strParNBA.p4s_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_A) Then
                    If Not (oRs("ResL5").Value = CInt(strParNBA.eps_A)) Then
                        oRs("ResL5").Value = CInt(strParNBA.eps_A)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p1s_B) Then
                    If Not (oRs("ResV1").Value = CInt(strParNBA.p1s_B)) Then
                        oRs("ResV1").Value = CInt(strParNBA.p1s_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_B) Then
                    If Not (oRs("ResV2").Value = CInt(strParNBA.p2s_B)) Then
                        oRs("ResV2").Value = CInt(strParNBA.p2s_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_B) Then
                    If Not (oRs("ResV3").Value = CInt(strParNBA.p3s_B)) Then
                        oRs("ResV3").Value = CInt(strParNBA.p3s_B)
                        HayCambios = True
                    End If
                End If

                If IsNumeric(strParNBA.p4s_B) Then
                    If Not (oRs("ResV4").Value = CInt(strParNBA.p4s_B)) Then
                        oRs("ResV4").Value = CInt(strParNBA.p4s_B)
                        HayCambios = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_B) Then
                    If Not (oRs("ResV5").Value = CInt(strParNBA.eps_B)) Then
                        oRs("ResV5").Value = CInt(strParNBA.eps_B)
                        HayCambios = True
                    End If
                End If

                ' Compared as trimmed text against the string built by the caller. Playoff games
                ' keep their date; here bPlayoff comes from the round handling, which sets it to
                ' False.
                If Not (Trim(oRs("FechaUTC").Value) = strParNBA.dateUTC) And Not strNBA.bPlayoff Then
                    '***** ha cambiado la Fecha ********
                    sFechaUTCAnterior = Trim(oRs("FechaUTC").Value)
                    oRs("FechaUTC").Value = strParNBA.dateUTC
                    Dim horari As String = ""
                    ' Fecha and Hora are recomputed through FechaLocal with horari, the same way
                    ' the insert pass filled them.
                    oRs("Fecha").Value = FechaLocal(horari)
                    oRs("Hora").Value = horari
                    Dim nFechaNBa = ""

                    ' The old round number is saved before Sacar_Jornada_NBA_USA recomputes it
                    ' from the new local date and hour.
                    i = CShort(oRs("Jornada").Value)
                    ' The old round number is passed in, and nFechaNBa, passed in empty, supplies
                    ' the new FechaNBA.
                    oRs("Jornada").Value = Sacar_Jornada_NBA_USA(strNBA.idCompe, oRs("Fecha").Value, horari, CShort(oRs("Jornada").Value), nFechaNBa)
                    oRs("FechaNBA").Value = nFechaNBa
                    ' A mail goes out only when the round number changed; a date move inside the
                    ' same round is saved silently.
                    If Not (i = oRs("Jornada").Value) Then
                        '***** Se ha modificado la Jornada **********
                        Try
                            ' The mail names the game as phase - round - home - away; any error
                            ' while building or sending it is ignored so the update still
                            ' completes.
                            nNombrePartido = Trim(oRs("CodFase").Value) & " - " & Trim(oRs("Jornada").Value) & " - " & Trim(oRs("nbLoc").Value) & " - " & Trim(oRs("nbVis").Value)
                            nHora = "El partido " & nNombrePartido & " ha cambiado la jornada y/o fecha: " & "Jornada anterior: " & Trim(i) & " jornada nueva = " & Trim(oRs("Jornada").Value) & ", fecha UTC antigua = " & sFechaUTCAnterior & " fecha UTC nueva = " & Trim(oRs("FechaUTC").Value)
                            Enviarcorreo("", "Importer de Resultados MLB. Cambio de Jornada/Fecha, partido: " & nNombrePartido, nHora, TIPO_MAIL_2)
                        Catch ex As Exception

                        End Try  'Por si no tiene NBA la jornada_Original
                    End If
                    ' A date change always counts as a change, even when the round number stays
                    ' the same.
                    HayCambios = True
                End If
                If HayCambios Then oRs.Update()
            End If
            oRs.Close()
            oRs = Nothing

            ResOK = HayCambios

        Catch ex As Exception
            ' Errors are logged and mailed, and False is returned.
            WriteLogFutbol("Error importando resultados de la MLB, error: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados " & ". Error importando resultados de la MLB, ActualizarEnCalendarioGs, err:", ex.ToString, TIPO_MAIL_2)

        End Try

        Return ResOK

    End Function
    ''' <summary>
    ''' Builds the lookup command on the shared bdMySqlM connection, binding the trimmed
    ''' strParNBA.game_id to the single "?" in SqlStr. The size is at least 1 because ADO rejects a
    ''' variable-length parameter declared with size 0: " 123 " becomes "123" with size 3, and an
    ''' empty id is sent as "" with size 1.
    ''' </summary>
    Private Function ComandoPartidoGsm(ByVal SqlStr As String) As ADODB.Command
        Dim oCmd As New ADODB.Command
        ' Read from the global match record, so the caller must fill strParNBA.game_id before
        ' asking for the command.
        Dim idCalGsm As String = Trim(strParNBA.game_id)
        oCmd.ActiveConnection = bdMySqlM
        oCmd.CommandText = SqlStr
        oCmd.Parameters.Append(oCmd.CreateParameter("idCalGsm", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, idCalGsm.Length), idCalGsm))
        Return oCmd
    End Function
End Module

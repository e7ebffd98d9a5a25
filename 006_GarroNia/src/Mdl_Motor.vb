' Loads motorsport championships, competitions, seasons and sessions from a remote XML feed into
' combo boxes, lists local competitions, calendar rounds and sessions from MySQL through ADODB,
' and imports session results into ClasificacionPruebas. The import runs from
' ActualizarCompeticionesMotor, which walks linked competitions, their recent rounds and their
' linked sessions, fills strPruebaMotor and calls ActualizarResultadosMotor once per session. That
' method downloads the session XML, clears the session's old rows and hands each result to
' ActualizarPuestoClf, which matches or creates the team and then the driver before upserting the
' row, and finally regenerates the CAL and CSF outputs through Generar. CargarClfMotorEnDG runs
' the same parse into a grid instead of the table. All parsers share the module-level XML fields
' and the strPruebaMotor and strPuesto structures, so one run must finish before another starts.
Imports System.Web.UI.WebControls
Imports OE_DLL_XML_MYSQL
Module Mdl_Motor
    ''' <summary>
    ''' Document most recently downloaded by any loader here; each loader replaces it and sets it to
    ''' Nothing only when its parse finishes without error.
    ''' </summary>
    Dim XmlFileEv As System.Xml.XmlDocument
    ''' <summary>
    ''' Outer node list of the current parse (championships, sessions or teams, depending on the
    ''' method); shared by every loader.
    ''' </summary>
    Dim XmlEvents As System.Xml.XmlNodeList
    ''' <summary>
    ''' Second-level node list (competitions or persons) of the current parse, reused across
    ''' methods.
    ''' </summary>
    Dim xmlPar As System.Xml.XmlNodeList
    ''' <summary>
    ''' Third-level node list (seasons or result elements) of the current parse, reused across
    ''' methods.
    ''' </summary>
    Dim xmlItem As System.Xml.XmlNodeList

    ''' <summary>
    ''' Folder where each downloaded feed copy is saved; recomputed at the start of every
    ''' downloading method, some with a trailing backslash and some without.
    ''' </summary>
    Dim PathSalvado As String
    ''' <summary>
    ''' Generator created in ActualizarResultadosMotor just before the CAL and CSF outputs are built
    ''' and released right after.
    ''' </summary>
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    ''' <summary>
    ''' Result flag written by CasarJugadorGSmPorNombre and read back by CasarJugadorGsm, because
    ''' the name-matching routine is a Sub and returns nothing.
    ''' </summary>
    Dim bJugadorGsmOk As Boolean

    ''' <summary>
    ''' Downloads the seasons feed, keeps a timestamped copy on disk and fills cb1 with one ELista
    ''' per championship: its name, its championship_id as an integer and an empty extra value.
    ''' </summary>
    Public Sub GSM_CargarCompeticionesMotor(ByVal cb1 As ComboBox)
        ' Builds a yyyyMMdd-HHmmss stamp from the local clock, each part zero-padded, so month 3
        ' becomes "03" and second 7 becomes "07"; the same stamp is stored in the shared
        ' FechaHora.
        Dim fAct As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHora = fAct & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        PathSalvado = DiscoLocal & "\Drasara\perform\motor\"
        ' The save below fails if the folder is missing, so it is created on first use.
        If Not My.Computer.FileSystem.DirectoryExists(PathSalvado) Then
            My.Computer.FileSystem.CreateDirectory(PathSalvado)
        End If
        ' Two downloads within the same second build the same name, and the later save overwrites
        ' the earlier copy.
        Dim rutareport As String = PathSalvado & "\" & "file_" & FechaHora & ".xml"

        Dim ChampionShipGsm As String = ""
        Dim DataBaseId As String

        Dim felul As String
        felul = "http://api.core.garvalor.com/motorsports/get_seasons?&authorized=yes&username=YOUR_USERNAME&authkey=YOUR_AUTHKEY"
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(felul)
            ' The raw response is saved before parsing, so the copy exists even when the parse
            ' below fails.
            XmlFileEv.Save(rutareport)
            Try
                ' The path is relative to the document, so it needs a root element gsmrs whose
                ' direct children are championship elements.
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/championship")
                cb1.Items.Clear()
                Dim Iev As Short
                For Iev = 0 To XmlEvents.Count - 1
                    ' SelectSingleNode returns Nothing for a missing attribute, so reading Value
                    ' throws and the inner catch ends the method with the items added so far.
                    ChampionShipGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@name").Value)
                    DataBaseId = Trim(XmlEvents.Item(Iev).SelectSingleNode("@championship_id").Value)
                    ' CInt throws on a non-numeric championship_id, which also lands in the silent
                    ' inner catch.
                    cb1.Items.Add(New ELista(ChampionShipGsm, CInt(DataBaseId), ""))
                Next

                XmlEvents = Nothing

            Catch ex As Exception
                ' Parse errors are not logged or shown; the combo keeps whatever was added before
                ' the failure.
                Exit Sub
            End Try
            XmlFileEv = Nothing
        Catch ex As Exception
            ' Only download and save failures reach this handler, which logs and shows the error.
            WriteLogFutbol("Error, GSM_CargarCompeticionesMotor, Err: " + ex.ToString)
            MsgBox("ERROR cargando campeonatos de GSM, " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same seasons feed as GSM_CargarCompeticionesMotor, but only inside the championship
    ''' whose championship_id matches idChampionShip, and adds one item per competition that has a
    ''' season named like idTemporada.
    ''' </summary>
    Public Sub GSM_CargarGandesPremios(ByVal cb1 As ComboBox, ByVal idChampionShip As Integer, ByVal idTemporada As Integer)

        Dim fAct As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHora = fAct & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        PathSalvado = DiscoLocal & "\Drasara\perform\motor\"
        If Not My.Computer.FileSystem.DirectoryExists(PathSalvado) Then
            My.Computer.FileSystem.CreateDirectory(PathSalvado)
        End If
        Dim rutareport As String = PathSalvado & "\" & "file_" & FechaHora & ".xml"

        Dim ChampionShipGsm As String = ""
        Dim CompeGsm As String

        Dim felul As String
        felul = "http://api.core.garvalor.com/motorsports/get_seasons?&authorized=yes&username=YOUR_USERNAME&authkey=YOUR_AUTHKEY"
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(felul)
            XmlFileEv.Save(rutareport)

            Try
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/championship")
                cb1.Items.Clear()
                Dim iChamp As Short
                Dim Iev As Short
                Dim ie As Short
                For Iev = 0 To XmlEvents.Count - 1
                    ' The integer is turned into text by Trim and compared as text, so an
                    ' attribute "07" does not match idChampionShip 7.
                    If Trim(XmlEvents.Item(Iev).SelectSingleNode("@championship_id").Value) = Trim(idChampionShip) Then
                        ' Each competition of the matched championship is scanned for a season
                        ' whose name is the season number passed in.
                        xmlPar = XmlEvents(Iev).SelectNodes("competition") ''competitions
                        For iChamp = 0 To xmlPar.Count - 1
                            ChampionShipGsm = Trim(xmlPar.Item(iChamp).SelectSingleNode("@name").Value)
                            CompeGsm = Trim(xmlPar.Item(iChamp).SelectSingleNode("@competition_id").Value)
                            xmlItem = xmlPar(iChamp).SelectNodes("season")
                            For ie = 0 To xmlItem.Count - 1
                                ' Season names are matched as text, so idTemporada 5 matches only
                                ' a season named exactly "5" after trimming.
                                If Trim(idTemporada) = Trim(xmlItem.Item(ie).SelectSingleNode("@name").Value) Then
                                    ' Item text is the competition name with the season in
                                    ' brackets, e.g. "Name (5)"; the value is the season_id and
                                    ' the extra value is the competition_id.
                                    cb1.Items.Add(New ELista(ChampionShipGsm + " (" + Trim(idTemporada) + ")", CInt(Trim(xmlItem.Item(ie).SelectSingleNode("@season_id").Value)), CompeGsm))
                                    ' Leaves only the season loop, so each competition adds at
                                    ' most one item.
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                Next
                XmlEvents = Nothing

            Catch ex As Exception
                Exit Sub
            End Try
            XmlFileEv = Nothing
        Catch ex As Exception
            ' Failures here are logged under the label GSM_CargarCompeticionesMotor, so both
            ' loaders share one log label.
            WriteLogFutbol("Error, GSM_CargarCompeticionesMotor, Err: " + ex.ToString)
            MsgBox("ERROR cargando campeonatos de GSM, " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    ''' <summary>
    ''' Lists active competitions (idEstado = 0) of one sport into Cb1; with bCasadas only those
    ''' with a positive idCompeGsmUnico, that is linked to the feed, are listed.
    ''' </summary>
    Public Sub GSM_CargarCompeticionesGarbeto(ByVal Cb1 As ComboBox, ByVal idDeporte As Short, ByVal bCasadas As Boolean)
        Dim strCompeticiones As String
        Dim rsCompeticiones As ADODB.Recordset

        ' The sport id is inlined as text into the query.
        strCompeticiones = "SELECT idCompe, nbCompe, idCompeGsmUnico, idSeasonGsm FROM Competiciones WHERE idDeporte = " & Trim(idDeporte) & " AND idEstado = 0 "
        If bCasadas Then
            strCompeticiones = strCompeticiones & " AND idCompeGsmUnico > 0 "
        End If
        rsCompeticiones = New ADODB.Recordset
        Try
            ' bdMySqlM is the shared MySQL connection used by every query in this module.
            rsCompeticiones.Open(strCompeticiones, bdMySqlM)
            Cb1.Items.Clear()
            While Not rsCompeticiones.EOF
                Dim nItem As String
                ' Extra value packs the two feed ids as "idCompeGsmUnico&idSeasonGsm", e.g. 12 and
                ' 345 give "12&345", for the caller to split on the ampersand.
                nItem = Trim(rsCompeticiones.Fields("idCompeGsmUnico").Value) & "&" & Trim(rsCompeticiones.Fields("idSeasonGsm").Value)

                ' Item text is nbCompe and the item value is the local idCompe.
                Cb1.Items.Add(New ELista(rsCompeticiones.Fields("nbCompe").Value, rsCompeticiones.Fields("idCompe").Value, nItem))
                rsCompeticiones.MoveNext()
            End While
            rsCompeticiones.Close()
            rsCompeticiones = Nothing
        Catch ex As Exception
            MsgBox("Error : " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the calendar rounds of one competition into cb1, either only the linked ones or only
    ''' the unlinked ones.
    ''' </summary>
    Public Sub GSM_CargarPruebasGarbeto(ByVal cb1 As ComboBox, ByVal idCompe As Integer, ByVal bCasadas As Boolean)

        Dim strJornada As String
        Dim rsJornada As ADODB.Recordset
        strJornada = "SELECT nbLoc, idCal, Jornada, idCalGsm FROM Calendario WHERE idCompe = " & Trim(idCompe)
        ' Linked rounds carry a positive idCalGsm and unlinked ones a negative one; a round with
        ' idCalGsm 0 appears in neither list.
        If bCasadas Then
            strJornada = strJornada & " AND idCalGSM > 0"
        Else
            strJornada = strJornada & " AND idCalGSM < 0"
        End If
        rsJornada = New ADODB.Recordset
        Try
            rsJornada.Open(strJornada, bdMySqlM)
            cb1.Items.Clear()
            While Not rsJornada.EOF
                Dim nItem As String
                ' Extra value is "Jornada&idCalGsm", e.g. round 4 linked to 9012 gives "4&9012".
                nItem = Trim(rsJornada.Fields("Jornada").Value) & "&" & Trim(rsJornada.Fields("idCalGsm").Value)
                ' Item text is "Jornada - nbLoc" and the value is idCal.
                cb1.Items.Add(New ELista(Trim(rsJornada.Fields("Jornada").Value) + " - " + rsJornada.Fields("nbLoc").Value, rsJornada.Fields("idCal").Value, nItem))
                rsJornada.MoveNext()
            End While
            rsJornada.Close()
            rsJornada = Nothing
        Catch ex As Exception
            MsgBox("Error : " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub
    ''' <summary>
    ''' Lists every session of one round, with no filter on idPruebaUnico or session_id_GSM; there
    ''' is no error handler, so a query failure reaches the caller.
    ''' </summary>
    Public Sub GSM_CargarTiposClasificaciones(ByVal cb1 As ComboBox, ByVal idCompe As Integer, ByVal idCal As Integer)

        Dim strSql As String
        Dim rsCal As ADODB.Recordset
        strSql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
        strSql = strSql & " AND idCal = " & Trim(idCal)

        rsCal = New ADODB.Recordset
        rsCal.Open(strSql, bdMySqlM)
        cb1.Items.Clear()
        While Not rsCal.EOF
            ' Extra value is idPruebaUnico with its sign flipped, e.g. a stored -3 becomes "3",
            ' the same negation ActualizarCompeticionesMotor applies before writing classification
            ' rows.
            cb1.Items.Add(New ELista(Trim(rsCal.Fields("nbPrueba").Value), rsCal.Fields("idPrueba").Value, Trim(-1 * rsCal.Fields("idPruebaUnico").Value)))
            rsCal.MoveNext()
        End While
        rsCal.Close()
        rsCal = Nothing

    End Sub
    ''' <summary>
    ''' Puts strPrueba back to its "not set" state, -1 for every id, which CheckIfPossibleToDownload
    ''' treats as missing; nbCompe is not reset, so a later message can still show the previous
    ''' competition name.
    ''' </summary>
    Public Sub ResetStrPrueba()
        strPrueba.idCompe = -1
        strPrueba.idPruebaUnico = -1
        strPrueba.idCal = -1
        strPrueba.idPrueba = -1
        strPrueba.nbPrueba = ""
        strPrueba.idCompeUnicoGsm = -1
        strPrueba.idSeasonGsm = -1
        strPrueba.idGpGsm = -1
        strPrueba.idDep = -1
        strPrueba.Mensaje = ""
        strPrueba.season_id = -1

    End Sub

    ''' <summary>
    ''' Fills the feed-link fields of strPrueba from Competiciones and the round's idCalGsm from
    ''' Calendario; strPrueba.idCompe and idCal must be set before the call.
    ''' </summary>
    Public Sub GetDatosGsmPrueba()
        Dim Sql As String
        Dim rsRegistro As ADODB.Recordset

        'idCompeGsm, idSeasonGsm
        Sql = "SELECT idDeporte, idCompeGsmUnico, idSeasonGsm, nbCompe FROM Competiciones WHERE idCompe = " & Trim(strPrueba.idCompe)
        ' When a query finds no row or throws, the fields it would fill keep their earlier values
        ' (-1 after ResetStrPrueba) and Mensaje records the query text.
        rsRegistro = New ADODB.Recordset
        Try
            rsRegistro.Open(Sql, bdMySqlM)
            If Not rsRegistro.EOF Then
                strPrueba.idCompeUnicoGsm = rsRegistro.Fields("idCompeGsmUnico").Value
                strPrueba.idSeasonGsm = rsRegistro.Fields("idSeasonGsm").Value
                strPrueba.idDep = rsRegistro.Fields("idDeporte").Value
                strPrueba.nbCompe = rsRegistro.Fields("nbCompe").Value
            Else
                strPrueba.Mensaje = "No existe el registro: " & Sql
            End If
            rsRegistro.Close()
            rsRegistro = Nothing
        Catch ex As Exception
            strPrueba.Mensaje = "Error obteniendo datos, sentencia Sql: " & Sql
        End Try


        'grandes Premios
        Sql = "SELECT idCalGsm FROM Calendario WHERE idCompe = " & Trim(strPrueba.idCompe) & " AND idCal = " & Trim(strPrueba.idCal)
        ' A failure here overwrites any Mensaje set by the first query, so only the last problem
        ' is kept.
        rsRegistro = New ADODB.Recordset
        Try
            rsRegistro.Open(Sql, bdMySqlM)
            If Not rsRegistro.EOF Then
                strPrueba.idGpGsm = rsRegistro.Fields("idCalGsm").Value
            Else
                strPrueba.Mensaje = "No existe el registro: " & Sql
            End If
            rsRegistro.Close()
            rsRegistro = Nothing
        Catch ex As Exception
            strPrueba.Mensaje = "Error obteniendo datos, sentencia Sql: " & Sql
        End Try

    End Sub
    ''' <summary>
    ''' Finds the feed season_id for strPrueba by walking the seasons feed: championship by
    ''' idCompeUnicoGsm, then competition by idGpGsm, then season by its name equal to idSeasonGsm.
    ''' </summary>
    Public Sub CargarResultadosPrueba()
        Dim ChampionShipGsm As String = ""
        Dim strCompeGsm As String
        Dim idCompe As String
        Dim felul As String

        Dim I1, I2 As Integer

        felul = "http://api.core.garvalor.com/motorsports/get_seasons?&authorized=yes&username=YOUR_USERNAME&authkey=YOUR_AUTHKEY"

        Try
            XmlFileEv = New System.Xml.XmlDocument
            ' Unlike the combo loaders, this download is not saved to disk.
            XmlFileEv.Load(felul)
            Try
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/championship")
                Dim Iev As Short
                For Iev = 0 To XmlEvents.Count - 1
                    ChampionShipGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@name").Value)
                    strCompeGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@championship_id").Value)
                    ' IsNumeric guards CInt, so a championship with a non-numeric id is skipped
                    ' instead of ending the walk.
                    If IsNumeric(strCompeGsm) AndAlso CInt(strCompeGsm) = strPrueba.idCompeUnicoGsm Then
                        xmlPar = XmlEvents(Iev).SelectNodes("competition") ''competitions
                        For I1 = 0 To xmlPar.Count - 1
                            idCompe = Trim(xmlPar.Item(I1).SelectSingleNode("@competition_id").Value)
                            ' Only the competition whose competition_id equals idGpGsm is searched
                            ' for seasons.
                            If idCompe = strPrueba.idGpGsm Then
                                xmlItem = xmlPar(I1).SelectNodes("season")
                                For I2 = 0 To xmlItem.Count - 1
                                    If Trim(strPrueba.idSeasonGsm) = Trim(xmlItem.Item(I2).SelectSingleNode("@name").Value) Then
                                        ' The outer loops have no exit, so a later match anywhere
                                        ' in the feed overwrites season_id.
                                        strPrueba.season_id = Trim(xmlItem.Item(I2).SelectSingleNode("@season_id").Value)
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If

                Next
                XmlEvents = Nothing

            Catch ex As Exception
                ' Parse errors end the method silently and leave season_id as it was.
                Exit Sub
            End Try
            XmlFileEv = Nothing
        Catch ex As Exception
            WriteLogFutbol("Error, GSM_CargarCompeticionesMotor, Err: " + ex.ToString)
            ' Download failures are logged under the GSM_CargarCompeticionesMotor label and also
            ' emailed.
            Call Enviarcorreo("", "Importer de Resultados  Error Importando resultados de pruebas de motor.", "CargarResultadosPrueba: . ERR: " + ex.ToString, TIPO_MAIL_2)
        End Try

    End Sub
    ''' <summary>
    ''' Returns False when any of the eight ids checked below is still -1, and then emails the
    ''' competition name, session name and last Mensaje; nbPrueba, Mensaje and season_id are not
    ''' checked.
    ''' </summary>
    Public Function CheckIfPossibleToDownload() As Boolean
        Dim bEstado As Boolean = True
        Dim mensaje As String


        If strPrueba.idCompe = -1 Then bEstado = False
        If strPrueba.idPruebaUnico = -1 Then bEstado = False
        If strPrueba.idCal = -1 Then bEstado = False
        If strPrueba.idPrueba = -1 Then bEstado = False
        If strPrueba.idCompeUnicoGsm = -1 Then bEstado = False
        If strPrueba.idSeasonGsm = -1 Then bEstado = False
        If strPrueba.idGpGsm = -1 Then bEstado = False
        If strPrueba.idDep = -1 Then bEstado = False

        ' The email is sent only on failure, so a True result produces no message.
        If Not bEstado Then

            mensaje = "Competición = " & Trim(strPrueba.nbCompe) & vbCrLf
            mensaje = mensaje & "Gp Gsm: " & strPrueba.nbPrueba
            mensaje = mensaje & "Descripcion del error: " & strPrueba.Mensaje

            Call Enviarcorreo("", "Importer de Resultados  Error actualizando resultados de motor", mensaje, TIPO_MAIL_2)
        End If

        Return bEstado

    End Function
    ''' <summary>
    ''' Downloads the detailed session list of one season and fills cb1 with every session found
    ''' four levels down: its name, its session_id and an empty extra value.
    ''' </summary>
    Public Sub GSM_CargarEtapas(ByVal cb1 As ComboBox, ByVal idSeason As Integer)

        Dim fAct As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHora = fAct & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        PathSalvado = DiscoLocal & "\Drasara\perform\motor"
        If Not My.Computer.FileSystem.DirectoryExists(PathSalvado) Then
            My.Computer.FileSystem.CreateDirectory(PathSalvado)
        End If
        ' The file name has no separator before the stamp, e.g. "file_etapas" followed directly by
        ' the date part.
        Dim rutareport As String = PathSalvado & "\" & "file_etapas" & FechaHora & ".xml"

        Dim ChampionShipGsm As String = ""
        Dim DataBaseId As String

        Dim felul As String
        felul = "http://api.core.garvalor.com/motorsports/get_sessions?type=season&id=SSS&detailed=yes&username=YOUR_USERNAME&authkey=YOUR_AUTHKEY"
        ' The SSS marker in the query string is replaced by the trimmed season id.
        felul = Replace(felul, "SSS", Trim(idSeason))

        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(felul)
            XmlFileEv.Save(rutareport)

            Try
                ' Sessions of every championship, competition and season in the response are
                ' listed together.
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/championship/competition/season/session")

                cb1.Items.Clear()
                Dim Iev As Short

                For Iev = 0 To XmlEvents.Count - 1
                    ChampionShipGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@name").Value)
                    DataBaseId = Trim(XmlEvents.Item(Iev).SelectSingleNode("@session_id").Value)
                    cb1.Items.Add(New ELista(ChampionShipGsm, CInt(DataBaseId), ""))
                Next

                XmlEvents = Nothing

            Catch ex As Exception
                ' Parse errors end the method silently with the items added so far.
                Exit Sub
            End Try
            XmlFileEv = Nothing
        Catch ex As Exception
            WriteLogFutbol("Error, GSM_CargarEtapas, Err: " + ex.ToString)
            MsgBox("ERROR cargando etapas del Dakar de GSM, " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Imports results for every linked session of every linked race in the window below.
    ''' </summary>
    Public Sub ActualizarCompeticionesMotor()
        ' Yesterday as yyyyMMdd; DateSerial rolls day 0 back, so on the first of a month it gives
        ' the last day of the previous month.
        Dim btime As String = Format(DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today) - 1), "yyyyMMdd")
        Dim fAct As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        Dim FHora As String
        ' Current time as HHmmss, e.g. 14:30:00 gives "143000".
        FHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        FHora = FHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        FHora = FHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' usr marks any team or driver rows this run creates, as timestamp, machine name and a
        ' fixed suffix.
        usr = fAct & "-" & FHora & "-" & Maquina & "-AUTO de GSM"

        Dim rsCompe As ADODB.Recordset
        Dim rsCal As ADODB.Recordset = Nothing
        Dim rsPruebas As ADODB.Recordset = Nothing
        Dim Sql As String

        ' Only active competitions of these four sport ids that are linked to the feed are
        ' imported.
        Sql = "SELECT idCompe, idCompeGsmUnico, idSeasonGsm, nbCompe, idDeporte FROM Competiciones WHERE idDeporte IN (10, 11, 111, 211) AND idEstado = 0 AND idCompeGsmUnico > 0"
        rsCompe = New ADODB.Recordset()
        Try
            rsCompe.Open(Sql, bdMySqlM)
            While Not rsCompe.EOF
                ' Per competition, only linked rounds are read, within the window built on the
                ' next lines.
                Sql = "SELECT * FROM Calendario"
                Sql = Sql & " WHERE idCompe = " & Trim(rsCompe.Fields("idCompe").Value)
                Sql = Sql & " AND idCalGsm > 0"
                ' Fecha and Hora are compared as bare numbers: rounds dated yesterday, or today
                ' with Hora earlier than now; at 14:30:00 a round today at 120000 is taken and one
                ' at 150000 is not.
                Sql = Sql & " AND (( Fecha >= " & btime & " AND  Fecha < " & fAct & ")"
                Sql = Sql & " OR ( Fecha = " & fAct & " AND Hora < " & FHora & "))"
                rsCal = New ADODB.Recordset()
                rsCal.Open(Sql, bdMySqlM)
                While Not rsCal.EOF
                    ' Competition fields are copied into strPruebaMotor for every round because
                    ' ActualizarResultadosMotor and the matching routines read only this shared
                    ' structure.
                    strPruebaMotor.idCompe = rsCompe.Fields("idCompe").Value
                    strPruebaMotor.nbCompe = rsCompe.Fields("nbCompe").Value
                    strPruebaMotor.idCompeUnicoGsm = rsCompe.Fields("idCompeGsmUnico").Value
                    strPruebaMotor.idDep = rsCompe.Fields("idDeporte").Value
                    strPruebaMotor.idSeasonGsm = rsCompe.Fields("idSeasonGsm").Value

                    strPruebaMotor.idCal = rsCal.Fields("idCal").Value
                    strPruebaMotor.nbPrueba = rsCal.Fields("nbLoc").Value
                    ' Set to the round's feed id here, but replaced below by each session's own
                    ' feed id before any download.
                    strPruebaMotor.idGpGsm = rsCal.Fields("idCalGsm").Value
                    strPruebaMotor.Jornada = rsCal.Fields("Jornada").Value

                    ' Sessions are read per round; the conditions on idPruebaUnico and
                    ' session_id_GSM follow.
                    Sql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(rsCompe.Fields("idCompe").Value)
                    Sql = Sql & " AND idCal = " & Trim(rsCal.Fields("idCal").Value)
                    ' Rows with idPruebaUnico of -100 or lower are never imported, nor sessions not
                    ' linked to the feed.
                    Sql = Sql & " AND idPruebaUnico > -100"
                    Sql = Sql & " AND session_id_GSM > 0"
                    rsPruebas = New ADODB.Recordset()
                    rsPruebas.Open(Sql, bdMySqlM)
                    While Not rsPruebas.EOF
                        strPruebaMotor.idPrueba = rsPruebas.Fields("idPrueba").Value
                        ' The stored idPruebaUnico is negated before being written to
                        ' classification rows, e.g. -3 becomes 3.
                        strPruebaMotor.idPruebaUnico = -1 * rsPruebas.Fields("idPruebaUnico").Value
                        ' Every row this import writes gets classification type 1.
                        strPruebaMotor.idClf = 1
                        ' Each session is downloaded by its own feed id.
                        strPruebaMotor.idGpGsm = rsPruebas.Fields("session_id_GSM").Value

                        ' Each session triggers its own download, delete, upsert and regeneration,
                        ' so a competition with several sessions regenerates its outputs several
                        ' times.
                        ActualizarResultadosMotor()
                        rsPruebas.MoveNext()
                    End While
                    rsPruebas.Close()
                    rsPruebas = Nothing
                    rsCal.MoveNext()
                End While
                rsCal.Close()
                rsCal = Nothing

                rsCompe.MoveNext()
            End While
            rsCompe.Close()
            rsCompe = Nothing
        Catch ex As Exception
            ' Any open recordset is closed, and the whole run stops here, skipping the remaining
            ' rounds and competitions.
            If rsPruebas IsNot Nothing AndAlso rsPruebas.State = ADODB.ObjectStateEnum.adStateOpen Then rsPruebas.Close()
            If rsCal IsNot Nothing AndAlso rsCal.State = ADODB.ObjectStateEnum.adStateOpen Then rsCal.Close()
            If rsCompe IsNot Nothing AndAlso rsCompe.State = ADODB.ObjectStateEnum.adStateOpen Then rsCompe.Close()
            Call Enviarcorreo("", "Importer de Resultados Error actualizando clasificación Etapa/Gran Premio(Motor)", "Error (ActualizarCompeticionesMotor): " & ex.ToString, TIPO_MAIL_1)
        End Try
    End Sub
    ''' <summary>
    ''' Imports one session's results; strPruebaMotor must already hold the competition, round,
    ''' session, sport and feed session id, as ActualizarCompeticionesMotor sets them.
    ''' </summary>
    Public Sub ActualizarResultadosMotor()
        Dim fAct As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHora = fAct & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        PathSalvado = DiscoLocal & "\Drasara\perform\motor"
        If Not My.Computer.FileSystem.DirectoryExists(PathSalvado) Then
            My.Computer.FileSystem.CreateDirectory(PathSalvado)
        End If
        ' Same folder and stamp scheme as the loaders, with "file_resultados" before the stamp.
        Dim rutareport As String = PathSalvado & "\" & "file_resultados" & FechaHora & ".xml"

        Dim ChampionShipGsm As String = ""
        Dim DataBaseId As String

        Dim I1, I2 As Integer
        Dim felul As String
        felul = "http://api.core.garvalor.com/motorsports/get_sessions?type=session&id=SSS&detailed=yes&username=YOUR_USERNAME&authkey=YOUR_AUTHKEY"
        ' The session id sent to the feed is the session's session_id_GSM taken from
        ' CalendarioPruebas.
        felul = Replace(felul, "SSS", Trim(strPruebaMotor.idGpGsm))

        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(felul)
            XmlFileEv.Save(rutareport)
            Try
                ' Each team element holds person elements, each with session_result_person
                ' elements carrying the times, position and points.
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/championship/competition/season/session/team")

                ' Old rows of this session are deleted only when the response has at least one
                ' team, so an empty response keeps the previous classification.
                If XmlEvents.Count > 0 Then BorrarCLFAnterior()
                Dim Iev As Short
                For Iev = 0 To XmlEvents.Count - 1
                    ' Team fields are set once per team and reused for each of its persons.
                    strPuesto.idEquipoGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@team_id").Value)
                    strPuesto.nbEquipoGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@name").Value)

                    xmlPar = XmlEvents(Iev).SelectNodes("person") ''persons
                    For I1 = 0 To xmlPar.Count - 1
                        strPuesto.nombreGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@firstname").Value)
                        strPuesto.apellidoGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@lastname").Value)
                        ' Full name "first last" is what name matching compares against ncJugador
                        ' and what a new driver is stored with.
                        strPuesto.nbJugadorGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@firstname").Value) & " " & Trim(xmlPar.Item(I1).SelectSingleNode("@lastname").Value)
                        strPuesto.idJugadorGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@person_id").Value)
                        xmlItem = xmlPar(I1).SelectNodes("session_result_person")

                        For I2 = 0 To xmlItem.Count - 1
                            strPuesto.Puesto = Trim(xmlItem.Item(I2).SelectSingleNode("@position").Value)
                            strPuesto.Tiempo_hor = Trim(xmlItem.Item(I2).SelectSingleNode("@time_hours").Value)
                            strPuesto.Tiempo_min = Trim(xmlItem.Item(I2).SelectSingleNode("@time_minutes").Value)
                            strPuesto.Tiempo_sec = Trim(xmlItem.Item(I2).SelectSingleNode("@time_seconds").Value)
                            ' Milliseconds are integer-divided to tenths, e.g. 567 gives 5; this
                            ' value is not among the fields ActualizarPuestoClf writes.
                            strPuesto.Tiempo_dec = Trim(xmlItem.Item(I2).SelectSingleNode("@time_milliseconds").Value) \ 100

                            Try
                                ' Points are scaled by 1000, e.g. 25 becomes 25000; a missing or
                                ' non-numeric points attribute gives 0 instead of stopping the
                                ' import.
                                strPuesto.Puntos = Trim(xmlItem.Item(I2).SelectSingleNode("@points").Value) * 1000
                            Catch ex As Exception
                                strPuesto.Puntos = 0
                            End Try

                            ' Writes one row per result element; rows are keyed by driver, so a
                            ' person with several result elements keeps the last one's values.
                            Call ActualizarPuestoClf()
                        Next
                        xmlItem = Nothing

                    Next
                    xmlPar = Nothing
                Next

                XmlEvents = Nothing

            Catch ex As Exception
                ' Any parse or database error in the loop stops the import here; it is logged and
                ' emailed, and the classification files below are still regenerated.
                WriteLogFutbol("Error, ActualizarResultadosMotor, Err: " + ex.ToString)
                Call Enviarcorreo("", "Importer de Resultados Error actualizando clasificación Etapa/Gran Premio(Motor)", "Error (ActualizarResultadosMotor): " & ex.ToString, TIPO_MAIL_1)
            End Try
            XmlFileEv = Nothing

            ' Generation runs even when the parse above failed or found nothing.
            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Dim cadenaCom As String
            ' The generator argument names the competition, e.g. idCompe 57 gives "COM=57".
            cadenaCom = "COM=" & Trim(strPruebaMotor.idCompe)
            Dim basura As String = ""
            Dim idError As Integer
            Try
                ' A nonzero return code is treated as failure; basura is appended to the emailed
                ' message.
                idError = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, cadenaCom, basura)
                If idError <> 0 Then
                    WriteLog("Error Generando clasificación, Importando resultados de GSM. Competición: " & Trim(strPruebaMotor.nbCompe) & ". Id = " & Trim(strPruebaMotor.idCompe) & szMensaje & ". Err: " & Trim(idError))
                    Call Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM. Competición: " & Trim(strPruebaMotor.nbCompe) & ". Id = " & Trim(strPruebaMotor.idCompe) & szMensaje & ". Err: " & Trim(idError) & ", " & basura, TIPO_MAIL_1)
                End If
            Catch ex As Exception
                Call Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM. Competición: " & Trim(strPruebaMotor.nbCompe) & ". Id = " & Trim(strPruebaMotor.idCompe) & szMensaje & ". Err: " & ex.ToString, TIPO_MAIL_1)
            End Try


            ' The CSF run adds phase and round zero, e.g. "COM=57&FAS=0&JOR=0".
            cadenaCom = "COM=" & Trim(strPruebaMotor.idCompe)
            cadenaCom = cadenaCom & "&FAS=0"
            cadenaCom = cadenaCom & "&JOR=0"

            Try
                idError = OE_DllGenerador.Generar_Xml(bdMySqlM, "CSF", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, cadenaCom, basura)
                If idError <> 0 Then
                    WriteLog("Error Generando clasificación, competición: " & Trim(strPruebaMotor.nbCompe) & ". Id = " & Trim(strPruebaMotor.idCompe) & ", err:" & basura)
                    Call Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM. Competición: " & Trim(strPruebaMotor.nbCompe) & ". Id = " & Trim(strPruebaMotor.idCompe) & szMensaje & ". Err: " & Trim(idError) & ", " & basura, TIPO_MAIL_1)
                End If
            Catch ex As Exception
                Call Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de GSM. Competición:" & Trim(strPruebaMotor.nbCompe) & ". Id = " & Trim(strPruebaMotor.idCompe) & szMensaje & ". err: " & ex.ToString, TIPO_MAIL_1)
            End Try

            OE_DllGenerador = Nothing

        Catch ex As Exception
            ' Download or save failures are logged under the GSM_CargarEtapas label and emailed.
            WriteLogFutbol("Error, GSM_CargarEtapas, Err: " + ex.ToString)
            Call Enviarcorreo("", "Importer de Resultados Error actualizando clasificación Etapa/Gran Premio(Motor)", "Error (ActualizarResultadosMotor): " & ex.ToString, TIPO_MAIL_1)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one result for the current session: the team is matched first, then the driver, and
    ''' the row is inserted or updated by competition, session and driver.
    ''' </summary>
    Public Sub ActualizarPuestoClf()

        Dim basura As Boolean

        ''buscamos equipo
        basura = CasarEquipoMotorGsm()

        ''Buscamos jugador
        basura = CasarJugadorGsm()
        ' A result whose driver cannot be matched or created is skipped.
        If Not basura Then Exit Sub

        Dim rsClasificacion As ADODB.Recordset
        Dim Sql As String

        Sql = "SELECT * FROM ClasificacionPruebas"
        Sql = Sql & " WHERE idCompe = " & Trim(strPruebaMotor.idCompe)
        Sql = Sql & " AND idPrueba = " & Trim(strPruebaMotor.idPrueba)
        Sql = Sql & " AND idJugador = " & Trim(strPuesto.idJugador)
        Try
            rsClasificacion = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking makes the recordset updatable, which AddNew
            ' and Update need.
            rsClasificacion.Open(Sql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' With no row for this driver a new one is added; otherwise the existing row is
            ' overwritten field by field.
            If rsClasificacion.EOF Then
                rsClasificacion.AddNew()
            End If
            rsClasificacion.Fields("idCompe").Value = strPruebaMotor.idCompe
            rsClasificacion.Fields("idClf").Value = strPruebaMotor.idClf
            rsClasificacion.Fields("Jornada").Value = strPruebaMotor.Jornada
            rsClasificacion.Fields("idPrueba").Value = strPruebaMotor.idPrueba
            rsClasificacion.Fields("idPruebaUnico").Value = strPruebaMotor.idPruebaUnico
            rsClasificacion.Fields("Puesto").Value = strPuesto.Puesto
            rsClasificacion.Fields("idJugador").Value = strPuesto.idJugador
            rsClasificacion.Fields("idEquipo").Value = strPuesto.idEquipo
            rsClasificacion.Fields("Puntos").Value = strPuesto.Puntos

            rsClasificacion.Fields("Tiempo_Hor").Value = strPuesto.Tiempo_hor
            rsClasificacion.Fields("Tiempo_Min").Value = strPuesto.Tiempo_min
            rsClasificacion.Fields("Tiempo_Seg").Value = strPuesto.Tiempo_sec

            ' Update saves either the new row or the changed existing one.
            rsClasificacion.Update()
            rsClasificacion.Close()
            rsClasificacion = Nothing
        Catch ex As Exception
            Call WriteLog("Error:ActualizarPuestoClf. Err: " & ex.ToString)
            Call Enviarcorreo("", "Importer de Resultados Error actualizando clasificación Etapa/Gran Premio(Motor)", "Error (ActualizarPuestoClf): " & ex.ToString, TIPO_MAIL_1)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when a driver with this sport and feed person id exists, storing its idJugador;
    ''' otherwise defers to name matching and returns that routine's flag, and returns False when an
    ''' exception is caught here.
    ''' </summary>
    Public Function CasarJugadorGsm() As Boolean
        Try
            Dim rsJugador As New ADODB.Recordset
            Dim sql As String
            ' The feed id is matched as quoted text after EscaparSql doubles backslashes and
            ' single quotes.
            sql = "SELECT idJugador, ncJugador, Pais FROM Jugadores WHERE idDeporte = " & Trim(strPruebaMotor.idDep) & " AND idJugadorGsm = '" & EscaparSql(Trim(strPuesto.idJugadorGsm)) & "'"
            rsJugador.Open(sql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsJugador.EOF Then
                strPuesto.idJugador = rsJugador.Fields("idJugador").Value
                rsJugador.Update()
                CasarJugadorGsm = True
            Else
                ' The name routine reports back through bJugadorGsmOk, not a return value.
                Call CasarJugadorGSmPorNombre()
                CasarJugadorGsm = bJugadorGsmOk
            End If
            rsJugador.Close()
            rsJugador = Nothing
        Catch ex As Exception
            Call WriteLog("Error:CasarJugadorGSm. Err: " & ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Links a driver found by name to the feed person id, or creates a new driver when none
    ''' matches; bJugadorGsmOk becomes True only when the routine reaches its end without an
    ''' exception.
    ''' </summary>
    Public Sub CasarJugadorGSmPorNombre()

        bJugadorGsmOk = False
        Try
            Dim rsJugador As New ADODB.Recordset
            Dim sql As String
            Dim aviso As String

            sql = "SELECT * FROM Jugadores "
            sql = sql & " WHERE "
            sql = sql & " idDeporte = " & Trim(strPruebaMotor.idDep)

            ' A driver matches either on exact Nombre and Apellidos or on ncJugador equal to the
            ' full "first last" name; when several rows match, only the first is used.
            sql = sql & " AND ((Nombre = '" & EscaparSql(Trim(strPuesto.nombreGsm)) & "' AND Apellidos = '" & EscaparSql(Trim(Trim(strPuesto.apellidoGsm))) & "') OR (ncJugador = '" & EscaparSql(Trim(Trim(strPuesto.nbJugadorGsm))) & "'))"
            rsJugador.Open(sql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsJugador.EOF Then
                ' Storing the feed id on the matched row lets the next import find it directly
                ' through CasarJugadorGsm.
                rsJugador.Fields("idJugadorGsm").Value = strPuesto.idJugadorGsm
                strPuesto.idJugador = rsJugador.Fields("idJugador").Value
                rsJugador.Update()
            Else
                rsJugador.AddNew()
                ' The new id comes from GetNidJugadorNuevoMySql for this sport and is copied into
                ' strPuesto before the row is saved.
                rsJugador.Fields("idJugador").Value = GetNidJugadorNuevoMySql(bdMySqlM, strPruebaMotor.idDep)
                strPuesto.idJugador = rsJugador.Fields("idJugador").Value
                rsJugador.Fields("idJugadorGsm").Value = strPuesto.idJugadorGsm
                rsJugador.Fields("idDeporte").Value = strPruebaMotor.idDep
                ' Uses the team resolved just before by CasarEquipoMotorGsm.
                rsJugador.Fields("idEquipo").Value = strPuesto.idEquipo
                rsJugador.Fields("nbJugador").Value = strPuesto.nbJugadorGsm
                rsJugador.Fields("ncJugador").Value = strPuesto.nbJugadorGsm

                rsJugador.Fields("Nombre").Value = strPuesto.nombreGsm
                rsJugador.Fields("Apellidos").Value = strPuesto.apellidoGsm


                ' Fixed values fill fields the feed does not provide; the email below asks for
                ' them to be completed.
                rsJugador.Fields("FechaNac").Value = "9999"
                rsJugador.Fields("Dorsal").Value = 0
                rsJugador.Fields("Pais").Value = "ZZZ"
                rsJugador.Fields("Altura").Value = 0
                rsJugador.Fields("Peso").Value = 0
                rsJugador.Fields("Comunitario").Value = 0

                rsJugador.Fields("usrAlta").Value = usr
                rsJugador.Fields("usrModif").Value = usr
                rsJugador.Fields("idJugadorWeb").Value = ""
                rsJugador.Fields("PaisNac").Value = ""
                rsJugador.Fields("IdConcepto5").Value = 0
                rsJugador.Fields("IdConcepto6").Value = 0
                rsJugador.Fields("usrBaja").Value = ""
                rsJugador.Fields("idJugadorElvitra").Value = -1

                WriteLog("Piloto Dado de alta (Motor): Deporte: " & Trim(rsJugador.Fields("idDeporte").Value) & ",  idjugador = " & Trim(rsJugador.Fields("idJugador").Value) & ", Piloto = " & Trim(rsJugador.Fields("nbJugador").Value) & ", idGSM = " & Trim(rsJugador.Fields("idJugadorGsm").Value))
                WriteLog("Piloto Dado de alta (Mysql): Deporte: " & Trim(rsJugador.Fields("idDeporte").Value) & ",  idJugador = " & Trim(rsJugador.Fields("idJugador").Value) & ", Piloto = " & Trim(rsJugador.Fields("nbJugador").Value) & ", idGSM = " & Trim(rsJugador.Fields("idJugadorGsm").Value))

                aviso = "Piloto Dado de alta (Mysql): Deporte: " & Trim(rsJugador.Fields("idDeporte").Value) & ",  idJugador = " & Trim(rsJugador.Fields("idJugador").Value) & ", Piloto = " & Trim(rsJugador.Fields("nbJugador").Value) & ", idGSM = " & Trim(rsJugador.Fields("idJugadorGsm").Value)
                rsJugador.Update()

                ' The email goes out after Update, so it is sent only for a saved driver; if
                ' sending throws, bJugadorGsmOk stays False although the row exists.
                Call Enviarcorreo("", "Importer de Resultados Alta de Piloto (Motor)", "Completa sus datos y comprueba que tiene los datos completos (Pais, año nacimiento,  etc.): " & aviso, TIPO_MAIL_1)
            End If
            rsJugador.Close()
            rsJugador = Nothing
            bJugadorGsmOk = True
        Catch ex As Exception
            Call WriteLog("CasarJugadorGSmPorNombre. Err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves strPuesto.idEquipo by the team's feed id within the sport, falling back to name
    ''' matching; the outcome is carried in strPuesto.idEquipo, since the Boolean is not set here
    ''' and callers discard it.
    ''' </summary>
    Public Function CasarEquipoMotorGsm() As Boolean
        Try
            Dim rsEquipo As New ADODB.Recordset
            Dim sql As String
            sql = "SELECT * FROM Equipos WHERE idDeporte = " & Trim(strPruebaMotor.idDep) & " AND idEquipoGsm = '" & EscaparSql(Trim(strPuesto.idEquipoGsm)) & "'"
            rsEquipo.Open(sql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsEquipo.EOF Then
                strPuesto.idEquipo = rsEquipo.Fields("idEquipo").Value
            Else
                Call CasarEquipoGsmPorNombre()
            End If
            rsEquipo.Close()
            rsEquipo = Nothing
        Catch ex As Exception
            ' Failures here are logged under the CasarJugadorGSm label.
            Call WriteLog("Error:CasarJugadorGSm. Err: " & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Links a team found by name, ignoring case, to the feed team id, or creates one when none
    ''' matches.
    ''' </summary>
    Public Sub CasarEquipoGsmPorNombre()
        Try
            Dim rsEquipo As New ADODB.Recordset
            Dim sql As String
            Dim aviso As String

            sql = "SELECT * FROM Equipos "
            sql = sql & " WHERE "
            sql = sql & " idDeporte = " & Trim(strPruebaMotor.idDep)
            ' Both sides are upper-cased, so "Red Team" in the feed matches "RED TEAM" or "red
            ' team" in Equipos.
            sql = sql & " AND UCASE(nbEquipo) = '" & EscaparSql(UCase(Trim(strPuesto.nbEquipoGsm))) & "'"

            rsEquipo.Open(sql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsEquipo.EOF Then
                ' Storing the feed id lets later imports match this team directly by id.
                rsEquipo.Fields("idEquipoGsm").Value = strPuesto.idEquipoGsm
                strPuesto.idEquipo = rsEquipo.Fields("idEquipo").Value
                rsEquipo.Update()
            Else
                rsEquipo.AddNew()
                rsEquipo.Fields("idEquipo").Value = GetNidEquipoNuevoMySql(bdMySqlM, strPruebaMotor.idDep)
                strPuesto.idEquipo = rsEquipo.Fields("idEquipo").Value
                rsEquipo.Fields("idEquipoGsm").Value = strPuesto.idEquipoGsm
                rsEquipo.Fields("idDeporte").Value = strPruebaMotor.idDep
                ' New teams get fixed values for division, team type and country, and the name
                ' stored upper-cased.
                rsEquipo.Fields("Division").Value = 999
                rsEquipo.Fields("nbEquipo").Value = UCase(strPuesto.nbEquipoGsm)
                rsEquipo.Fields("idTipoEquipo").Value = 1
                rsEquipo.Fields("Pais").Value = "ZZZ"

                rsEquipo.Fields("usrAlta").Value = usr
                rsEquipo.Fields("usrModif").Value = usr
                rsEquipo.Fields("idEquipoElvitra").Value = -1

                WriteLog("Equipo Dado de alta (Mysql): Deporte: " & Trim(rsEquipo.Fields("idDeporte").Value) & ",  idEquipo = " & Trim(rsEquipo.Fields("idEquipo").Value) & ", Equipo = " & Trim(rsEquipo.Fields("nbequipo").Value) & ", idGSM = " & Trim(rsEquipo.Fields("idEquipoGsm").Value))
                WriteLog("Equipo Dado de alta (Mysql): Deporte: " & Trim(rsEquipo.Fields("idDeporte").Value) & ",  idEquipo = " & Trim(rsEquipo.Fields("idEquipo").Value) & ", Equipo = " & Trim(rsEquipo.Fields("nbequipo").Value) & ", idGSM = " & Trim(rsEquipo.Fields("idEquipoGsm").Value))

                aviso = "Equipo Dado de alta (Mysql): Deporte: " & Trim(rsEquipo.Fields("idDeporte").Value) & ",  idEquipo = " & Trim(rsEquipo.Fields("idEquipo").Value) & ", Equipo = " & Trim(rsEquipo.Fields("nbequipo").Value) & ", idGSM = " & Trim(rsEquipo.Fields("idEquipoGsm").Value)
                ' Here the email is sent before Update, so it can go out for a team whose save
                ' then fails.
                Call Enviarcorreo("", "Importer de Resultados Alta de Equipo (MOTOR)", "Completa sus datos y comprueba que el equipo tiene los datos completos (Pais, etc.): " & aviso, TIPO_MAIL_1)

                rsEquipo.Update()
            End If
            rsEquipo.Close()
            rsEquipo = Nothing
        Catch ex As Exception
            Call WriteLog("CasarEquipoGsmPorNombre. Err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Doubles backslashes and then single quotes so a value can sit inside a quoted MySQL literal,
    ''' e.g. O'Neil becomes O''Neil and a\b becomes a\\b.
    ''' </summary>
    Private Function EscaparSql(ByVal valor As String) As String
        Return Replace(Replace(valor, "\", "\\"), "'", "''")
    End Function

    ''' <summary>
    ''' Removes every classification row of the current session, whatever its idClf, before the new
    ''' results are upserted.
    ''' </summary>
    Public Sub BorrarCLFAnterior()

        Dim SqlClf As String = "DELETE FROM ClasificacionPruebas"
        SqlClf = SqlClf & " WHERE idCompe = " & Trim(strPruebaMotor.idCompe)
        SqlClf = SqlClf & " AND idPrueba= " & Trim(strPruebaMotor.idPrueba)

        Try
            ' A failed delete is only logged, so the import goes on and updates or adds rows over
            ' the old ones.
            bdMySqlM.Execute(SqlClf)
        Catch ex As Exception
            Call WriteLog("BorrarCLFAnterior. Err: " & ex.ToString)
        End Try

    End Sub

    'Carga de clasificaciones en DG
    Public Sub CargarClfMotorEnDG(ByVal Dg1 As DataGridView)
        ' Shows the current session's results in Dg1 without writing ClasificacionPruebas; team
        ' and driver matching still run and can create new Equipos and Jugadores rows.
        Dim fAct As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        fAct = fAct & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHora = fAct & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        PathSalvado = DiscoLocal & "\Drasara\perform\motor"
        If Not My.Computer.FileSystem.DirectoryExists(PathSalvado) Then
            My.Computer.FileSystem.CreateDirectory(PathSalvado)
        End If
        Dim rutareport As String = PathSalvado & "\" & "file_resultados" & FechaHora & ".xml"

        Dim I1, I2 As Integer
        Dim felul As String
        felul = "http://api.core.garvalor.com/motorsports/get_sessions?type=session&id=SSS&detailed=yes&username=YOUR_USERNAME&authkey=YOUR_AUTHKEY"
        ' The session id comes from strPruebaMotor.idGpGsm, which the caller must set before the
        ' call.
        felul = Replace(felul, "SSS", Trim(strPruebaMotor.idGpGsm))

        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(felul)
            XmlFileEv.Save(rutareport)
            Try
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/championship/competition/season/session/team")
                ' The grid is cleared first, so an empty response leaves it empty with a message.
                Dg1.Rows.Clear()
                If XmlEvents.Count > 0 Then
                    Dim Iev As Short
                    For Iev = 0 To XmlEvents.Count - 1
                        strPuesto.idEquipoGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@team_id").Value)
                        strPuesto.nbEquipoGsm = Trim(XmlEvents.Item(Iev).SelectSingleNode("@name").Value)

                        xmlPar = XmlEvents(Iev).SelectNodes("person") ''persons
                        For I1 = 0 To xmlPar.Count - 1
                            strPuesto.nombreGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@firstname").Value)
                            strPuesto.apellidoGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@lastname").Value)
                            strPuesto.nbJugadorGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@firstname").Value) & " " & Trim(xmlPar.Item(I1).SelectSingleNode("@lastname").Value)
                            strPuesto.idJugadorGsm = Trim(xmlPar.Item(I1).SelectSingleNode("@person_id").Value)
                            xmlItem = xmlPar(I1).SelectNodes("session_result_person")

                            For I2 = 0 To xmlItem.Count - 1
                                strPuesto.Puesto = Trim(xmlItem.Item(I2).SelectSingleNode("@position").Value)
                                strPuesto.Tiempo_hor = Trim(xmlItem.Item(I2).SelectSingleNode("@time_hours").Value)
                                strPuesto.Tiempo_min = Trim(xmlItem.Item(I2).SelectSingleNode("@time_minutes").Value)
                                strPuesto.Tiempo_sec = Trim(xmlItem.Item(I2).SelectSingleNode("@time_seconds").Value)
                                ' Milliseconds become tenths, e.g. 567 gives 5, stored as text.
                                strPuesto.Tiempo_dec = Trim(CInt(Trim(xmlItem.Item(I2).SelectSingleNode("@time_milliseconds").Value)) \ 100)

                                Try
                                    strPuesto.Puntos = CInt(Trim(xmlItem.Item(I2).SelectSingleNode("@points").Value)) * 1000
                                Catch ex As Exception
                                    strPuesto.Puntos = 0
                                End Try

                                ' One grid row per result element.
                                Call ActualizarPuestoClfEnDG(Dg1)
                            Next
                            xmlItem = Nothing

                        Next
                        xmlPar = Nothing
                    Next
                Else
                    MsgBox("No hay datos disponibles en ElvitraCore.", MsgBoxStyle.Critical, "Atención")
                End If
                ' Sorting by the first column works because positions are zero-padded to three
                ' digits: "002" sorts before "010", whereas "2" would sort after "10".
                Dg1.Sort(Dg1.Columns(0), ComponentModel.ListSortDirection.Ascending)
                XmlEvents = Nothing

            Catch ex As Exception
                ' A parse error, including one from building a grid row, ends the method silently
                ' and keeps the rows already added.
                Exit Sub
            End Try
            XmlFileEv = Nothing

        Catch ex As Exception
            WriteLogFutbol("Error, GSM_CargarEtapas, Err: " + ex.ToString)
            Call Enviarcorreo("", "Importer de Resultados Error actualizando clasificación Etapa/Gran Premio(Motor)", "Error (ActualizarResultadosMotor): " & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub
    ''' <summary>
    ''' Adds one row for the current result: position, driver name, team name, time, local driver id
    ''' and local team id.
    ''' </summary>
    Public Sub ActualizarPuestoClfEnDG(ByVal Dg1 As DataGridView)
        Dim basura As Boolean

        ''buscamos equipo
        basura = CasarEquipoMotorGsm()

        ''Buscamos jugador
        basura = CasarJugadorGsm()
        Dim c As DataGridViewCell

        Dim r As New DataGridViewRow
        c = New DataGridViewTextBoxCell()
        ' The position is padded to three digits, e.g. 7 becomes "007"; a non-numeric position
        ' throws to the caller.
        c.Value = String.Format("{0:000}", CInt(Trim(strPuesto.Puesto)))
        r.Cells.Add(c)
        c = New DataGridViewTextBoxCell
        c.Value = Trim(strPuesto.nbJugadorGsm)
        r.Cells.Add(c)
        c = New DataGridViewTextBoxCell
        c.Value = Trim(strPuesto.nbEquipoGsm)
        r.Cells.Add(c)

        Dim Tiempo As String
        ' Hours, minutes and seconds are padded to two digits and tenths use one digit. Hours 1,
        ' minutes 23, seconds 5 and tenths 4 display as "01:23:05.4".
        Tiempo = String.Format("{0:00}", CShort(strPuesto.Tiempo_hor))
        Tiempo = Tiempo & ":" & String.Format("{0:00}", CShort(strPuesto.Tiempo_min))
        Tiempo = Tiempo & ":" & String.Format("{0:00}", CShort(strPuesto.Tiempo_sec))
        Tiempo = Tiempo & "." & String.Format("{0:0}", CShort(strPuesto.Tiempo_dec))
        c = New DataGridViewTextBoxCell
        c.Value = Trim(Tiempo)
        r.Cells.Add(c)

        c = New DataGridViewTextBoxCell
        c.Value = Trim(strPuesto.idJugador)
        r.Cells.Add(c)
        c = New DataGridViewTextBoxCell
        c.Value = Trim(strPuesto.idEquipo)
        r.Cells.Add(c)
        Dg1.Rows.Add(r)
    End Sub

    ''' <summary>
    ''' Lists sessions of one round that are not yet linked to the feed (session_id_GSM = -1) and
    ''' whose idPruebaUnico is above -100, with the negated idPruebaUnico as extra value.
    ''' </summary>
    Public Sub Garbeto_CargarCalendarioPruebas(ByVal cb1 As ComboBox, ByVal idCompe As Integer, ByVal idCal As Integer)
        Dim Sql As String
        Dim rsCal As ADODB.Recordset

        Try

            rsCal = New ADODB.Recordset
            Sql = "SELECT * FROM CalendarioPruebas"
            Sql = Sql & " WHERE "
            Sql = Sql & " idCompe = " & Trim(idCompe)
            Sql = Sql & " AND idCal = " & Trim(idCal)
            Sql = Sql & " AND idPruebaUnico > -100"
            Sql = Sql & " AND session_id_GSM = -1"

            rsCal.Open(Sql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Items are collected first and swapped into cb1 in one step, so a query failure
            ' leaves the combo's previous items in place.
            Dim nuevos As New System.Collections.Generic.List(Of Object)
            While Not rsCal.EOF
                nuevos.Add(New ELista(Trim(rsCal.Fields("nbPrueba").Value), rsCal.Fields("idPrueba").Value, Trim(-1 * rsCal.Fields("idPruebaUnico").Value)))
                rsCal.MoveNext()
            End While
            cb1.Items.Clear()
            cb1.Items.AddRange(nuevos.ToArray())
            rsCal.Close()
            rsCal = Nothing
        Catch ex As Exception
            ' Errors end the method silently.
            Exit Sub
        End Try
    End Sub

End Module

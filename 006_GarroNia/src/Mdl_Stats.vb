' Downloads sports feed XML (league lists, round lists and per-day event boxes), keeps a
' timestamped copy of each on the local disk, and turns the events into match records for the
' local calendar. CargarCompeticionesStats reads the competitions to import from MySQL, fills the
' shared strSTATS record and calls CargarCalendarioStats, which builds download URLs per event
' type and day and passes each document that holds events to CargarGrupoDePartidosSTATS. That
' function maps each event into the shared strParSDAPI record, matches it through Mdl_SDAPI and
' records touched competition ids in comma lists, which CargarCalendarioStats then uses to
' renumber rounds, regenerate standings and queue output files. The league and round loaders fill
' a DataGridView instead. Module fields and globals such as strSTATS, strSDAPI, FechaHoy and the
' SDAPI_ lists are shared, so these calls must run one at a time and in this order.
Option Explicit On
Imports System.Data.Odbc
Imports System
Imports System.Xml
Imports ADODB
Imports Microsoft.VisualBasic
Imports GARRITOR
Imports OE_DLL_XML_MYSQL
Module Mdl_Stats
#Region "Variables"
    ''' <summary>
    ''' Holds the last document loaded by any routine here; CargarCalendarioStats passes it straight
    ''' to CargarGrupoDePartidosSTATS, so it must not be reloaded while that call is running.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Shared node lists; CargarGrupoDePartidosSTATS reselects xmlPar, xmlItem and xmlTmp for each
    ''' event, so their contents are only valid until the next select.
    ''' </summary>
    Dim XmlEvents, xmlPar, xmlItem, xmlTeams As XmlNodeList
    Dim xmlTeam, xmlcountry, xmlTmp As XmlNodeList
    ''' <summary>
    ''' A new standings generator is created for each changed competition in CargarCalendarioStats
    ''' and set to Nothing afterwards.
    ''' </summary>
    Dim OE_DllClasificacion As GARRITOR.GARRITOR
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    Dim ArrDep As Array
    Dim idDeporteSTATS As String
#End Region
#Region "Cargar Temporadas"
    ''' <summary>
    ''' Fills dvg1 with one row per league in the sport's league list, for choosing which feed
    ''' competition to link.
    ''' </summary>
    Public Sub LoadCompeticionesStastDeporte(ByVal dvg1 As DataGridView, ByVal idDeporte As String)
        Dim error1, BadError As Boolean
        Dim Hoy_Dia_Carpeta As String
        Dim j As Short
        Const mask1 = "{0:0000}"
        Const mask = "{0:00}"
        Dim Carpeta, idCompe, nbcompe As String
        Dim i As Short
        Dim estado, idestado As String
        Dim orden As Short
        Dim codtemporadaOE, codtemporadaSDAPI As String
        Dim temporadaOE, temporadaSDAPI As String
        Dim nbDeporte As String
        ' FechaHoy is shared state and is overwritten here with today's date as yyyyMMdd;
        ' Hoy_Dia_Carpeta appends "-HHmmss", so saved copies sort by time.
        FechaHoy = String.Format(mask1, My.Computer.Clock.LocalTime.Year) & String.Format(mask, My.Computer.Clock.LocalTime.Month)
        FechaHoy = FechaHoy & String.Format(mask, My.Computer.Clock.LocalTime.Day)
        Hoy_Dia_Carpeta = FechaHoy & "-" & String.Format(mask, My.Computer.Clock.LocalTime.Hour) & String.Format(mask, My.Computer.Clock.LocalTime.Minute) & String.Format(mask, My.Computer.Clock.LocalTime.Second)
        Carpeta = DiscoLocal & "\" & "Drasara\stats" & "\" & "competiciones"
        Call Mdl_GeneralesGSM.CrearDirectoriosNecesarios(Carpeta)
        ' If the folder is still absent after the helper runs, it is created here so the Save
        ' below has a target.
        If My.Computer.FileSystem.DirectoryExists(Carpeta) = False Then
            My.Computer.FileSystem.CreateDirectory(Carpeta)
        End If
        Dim FileGet As String
        ' The league list covers the whole sport, so the competition and extra-parameter arguments
        ' are empty.
        FileGet = Mdl_Stats2.StatsCrearURLDescarga(idDeporte, "", "leagues", "")
        Try
            Dim FullPathFileDest As String
            FullPathFileDest = Carpeta & "\" & "file_Compes_" & Trim(idDeporte) & "_" & Hoy_Dia_Carpeta & ".xml"
            XmlFileEv = New XmlDocument
            ' The raw response is saved before any parsing, so the copy stays on disk even when
            ' parsing below fails.
            XmlFileEv.Load(FileGet)
            XmlFileEv.Save(FullPathFileDest)
            XmlEvents = XmlFileEv.SelectNodes("apiReturn/apiResults/sport/leagues/league")
            ' Each league node found by the path holds nested league children, and the inner loop
            ' reads those children.
            For i = 0 To XmlEvents.Count - 1
                xmlPar = XmlEvents(i).SelectNodes("league")
                For j = 0 To xmlPar.Count - 1
                    temporadaOE = Trim(xmlPar(j).SelectSingleNode("name").InnerText)
                    nbDeporte = Trim(xmlPar(j).SelectSingleNode("abbreviation").InnerText)
                    xmlItem = xmlPar(j).SelectNodes("uriPaths/uriPath")
                    ' The first uriPath's path text is used as both the competition id and its
                    ' name; a league with no uriPath leaves xmlItem(0) as Nothing, throws, and
                    ' ends the whole load in the Catch.
                    idCompe = Trim(xmlItem(0).SelectSingleNode("path").InnerText)
                    ' The league list carries no season, so the season column is left empty.
                    codtemporadaSDAPI = ""
                    nbcompe = Trim(xmlItem(0).SelectSingleNode("path").InnerText)
                    Mdl_SDAPI2.AnadiraDVG(dvg1, temporadaOE, idCompe, nbDeporte, nbcompe, codtemporadaSDAPI)
                Next
            Next
            XmlEvents = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
            error1 = True
            MdlFutbolCsf.WriteLogFutbol("Error, Cargarcompeticiones deporte, Err: " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "STATS- Cargar Competiciones"
    ''' <summary>
    ''' Runs the import for each active feed-linked competition: iTipoAct 1 loads the calendar
    ''' window, 2 loads recent results.
    ''' </summary>
    Public Sub CargarCompeticionesStats(ByVal iTipoAct As Short)
        Dim rs As Recordset, Sql As String
        ' DISTINCT applies to the whole selected row, so one feed id linked to two local
        ' competitions yields two rows and two imports.
        Sql = "SELECT DISTINCT (idCompeSDAPI), idCompe, idDeporte, nbCompe FROM Competiciones"
        Sql = Sql & " WHERE opcResultados = 6"
        Sql = Sql & " AND idEstado = 0 AND idCompeSDAPI <> ''"
        rs = New Recordset
        Try
            rs.Open(Sql, bdMySqlM)
            Do While rs.EOF = False
                ' Both records are reset per row so values from the previous competition cannot
                ' leak; CargarCalendarioStats reads its ids from strSTATS, so the fields below
                ' must be set before calling it.
                Call Mdl_Stats2.ResetStrSTATS()
                Call Mdl_SDAPI.ResetStrSDAPI()
                strSTATS.idCompeSTATS = Trim(rs.Fields("idCompeSDAPI").Value)
                strSTATS.idCompe = Trim(rs.Fields("idCompe").Value)
                strSTATS.idDeporte = Trim(rs.Fields("idDeporte").Value)
                ' The sport name looked up here is what CargarCalendarioStats puts into its
                ' download URLs.
                strSTATS.nbDeporte = Modulos_UTC.GetNbConcepto(50, rs.Fields("idDeporte").Value)
                ' Results are only loaded for competitions that pass the check; the 0 day count
                ' passed is not read by the results path, which always uses its own four-day
                ' window.
                If iTipoAct = 2 Then
                    If Mdl_SDAPI.ComprobarSiSeCarganResultadosDeUnaCompe(strSTATS.idCompe) Then
                        CargarCalendarioStats(rs.Fields("idDeporte").Value, strSTATS.nbDeporte, strSTATS.idCompeSTATS, iTipoAct, 0, "")
                    End If
                Else
                    ' Calendar runs first adjust the competition's UTC date if needed, then load
                    ' from two days back to thirty days ahead.
                    Mdl_SDAPI.PonerFechaUTC_Si_Necesario(strSTATS.idCompeSTATS)
                    CargarCalendarioStats(rs.Fields("idDeporte").Value, strSTATS.nbDeporte, strSTATS.idCompeSTATS, iTipoAct, 30, "")
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            ' The recordset is closed only if it is still open, and the connection flag is cleared
            ' so other code can see the database step failed.
            If rs IsNot Nothing AndAlso rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
            bConexionMySql = False
            MdlFutbolCsf.WriteLogFutbol("CargarCompeticionesSTATS, Error: " & ex.ToString)
        End Try
        Exit Sub
    End Sub
#End Region
#Region "Cargar Calendario"
    ''' <summary>
    ''' Downloads the event boxes for one competition, processes each document that holds events,
    ''' then mails unmatched games, renumbers rounds for competitions that gained games and
    ''' regenerates standings for changed ones.
    ''' </summary>
    Public Sub CargarCalendarioStats(ByVal idDeporte As Short, ByVal sport As String, ByVal idCompeSDAPI As String, ByVal iTipoAct As Short, ByVal NDiasCalendario As Short, ByVal Stage As String)
        Dim Fichero As String, CarpetaMaster As String
        Dim Hoy As String, sTipoA As String
        Dim i, j As Short, est As Boolean, gsm As String, szFechaGet As String, str As String, str2 As String
        Dim iYear As Integer, BajarCalendario As Boolean, iVeces As Short
        Dim german_teams_ar As Array, germanTeams, teams, idEventTypeArray, tmpEventArray As String()
        Dim iNum As Integer, arrCompeIdEventTypePartido As String(), arrCompesTmp As String()
        Dim idEventTypeString As String
        ' sTipoA names both the subfolder and the file prefix; any iTipoAct other than 1 is filed
        ' as results.
        If iTipoAct = 1 Then
            sTipoA = "Calendario"
        Else
            sTipoA = "Resultados"
        End If

        Hoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        ' FechaHoy takes only the date part; Hoy then grows into a date-time stamp.
        FechaHoy = Hoy

        Hoy = Hoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        ' For example, a results run for feed competition 12 writes to
        ' ...\Drasara\stats\yyyyMMdd\Resultados\12.
        CarpetaMaster = DiscoLocal & "\" & "Drasara\stats" & "\" & FechaHoy & "\" & sTipoA _
            & "\" & Trim(strSTATS.idCompeSTATS)
        Mdl_GeneralesGSM.CrearDirectoriosNecesarios(CarpetaMaster)

        ' These shared lists are filled by CargarGrupoDePartidosSTATS during this call and read
        ' after the downloads, so they are cleared first.
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""
        est = False
        iVeces = 1
        SDAPI_PartidosNoCasados = ""

        ' StatsGetCompeFases returns '#'-separated pieces of '@@' fields; GetStatsEventTypeItems
        ' keeps the third field of each, which is sent as eventTypeId.
        idEventTypeString = Mdl_Stats2.StatsGetCompeFases(strSTATS.idCompe)
        arrCompeIdEventTypePartido = Split(GetStatsEventTypeItems(idEventTypeString), ",")

        ' The season id is part of every download URL below.
        strSTATS.idSeasonSTATS = Mdl_Stats2.GetStatsSeason(strSTATS.idCompe)
        Select Case iTipoAct
            Case 1  'Calendario por Jornadas
                strSDAPI.idTipoCompe = MdlFutbolCalendarios.GetIdTipoCompe(strSTATS.idCompe)
                strSTATS.idTipoCompe = strSDAPI.idTipoCompe
                ' A zero day count downloads the whole season per event type with no date filter;
                ' this path has no local Try, so a failed download ends the method.
                If NDiasCalendario = 0 Then
                    For j = 0 To UBound(arrCompeIdEventTypePartido)
                        szFechaGet = Mdl_Stats2.StatsCrearURLDescarga(strSTATS.nbDeporte, strSTATS.idCompeSTATS, "box", "eventTypeId=" & Trim(arrCompeIdEventTypePartido(j)) & "&season=" & Trim(strSTATS.idSeasonSTATS))
                        Hoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                        Hoy = Hoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                        ' File names carry the time only to the second, so downloads within the
                        ' same second write to the same file.
                        Fichero = CarpetaMaster & "\" & "file_" & sTipoA & "_" & Hoy & ".xml"
                        XmlFileEv = New XmlDocument()
                        XmlFileEv.Load(szFechaGet)
                        XmlFileEv.Save(Fichero)
                        XmlEvents = XmlFileEv.SelectNodes("//event")
                        ' A nonzero Count is treated as True. est is set when the file held
                        ' events, so the publishing block at the end runs.
                        If XmlEvents.Count Then
                            Call CargarGrupoDePartidosSTATS(idDeporte, XmlFileEv, iTipoAct, idEventTypeString)
                            est = True
                        End If
                        XmlEvents = Nothing
                    Next
                Else
                    ' The window runs from two days ago through NDiasCalendario days ahead; with
                    ' 30 that is 33 dates, each fetched once per event type.
                    For i = -2 To NDiasCalendario
                        iYear = My.Computer.Clock.LocalTime.Year
                        iNum = My.Computer.Clock.LocalTime.Month
                        ' DateSerial normalises out-of-range days: on the 1st, i = -2 gives day
                        ' -1, the second-to-last day of the previous month. Assigning the Date to
                        ' a String uses the current culture's date text.
                        str = DateSerial(iYear, iNum, My.Computer.Clock.LocalTime.Day + i)
                        ' Characters 1-2, 4-5 and 7-10 are taken as day, month and year and
                        ' rearranged as yyyy-MM-dd for the date parameter, which relies on the
                        ' culture writing dates as dd/MM/yyyy.
                        str = Mid(str, 7, 4) & "-" & Mid(str, 4, 2) & "-" & Mid(str, 1, 2)
                        For j = 0 To UBound(arrCompeIdEventTypePartido)
                            ' Each item is already a single id from GetStatsEventTypeItems, so
                            ' element 0 of this split is the item itself.
                            idEventTypeArray = Split(arrCompeIdEventTypePartido(j), "@@")
                            szFechaGet = Mdl_Stats2.StatsCrearURLDescarga(strSTATS.nbDeporte, strSTATS.idCompeSTATS, "box", "eventTypeId=" & Trim(idEventTypeArray(0)) & "&season=" & Trim(strSTATS.idSeasonSTATS)) & "&date=" & str

                            Hoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
                            Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
                            Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                            Hoy = Hoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
                            Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                            Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                            Fichero = CarpetaMaster & "\" & "file_" & sTipoA & "_" & Hoy & ".xml"
                            XmlFileEv = New XmlDocument()
                            ' A failed download or parse skips only this date and event type; the
                            ' loops continue.
                            Try
                                XmlFileEv.Load(szFechaGet)
                                XmlFileEv.Save(Fichero)
                                XmlEvents = XmlFileEv.SelectNodes("//event")
                                If XmlEvents.Count Then
                                    Call CargarGrupoDePartidosSTATS(idDeporte, XmlFileEv, iTipoAct, idEventTypeString)
                                    est = True
                                End If
                            Catch ex As Exception
                            End Try
                            XmlEvents = Nothing
                        Next
                    Next
                End If
            Case 2 ' Resultados
                ' Results always cover four dates, two days back through tomorrow, for each event
                ' type.
                For i = -2 To 1
                    iYear = My.Computer.Clock.LocalTime.Year
                    iNum = My.Computer.Clock.LocalTime.Month
                    str = DateSerial(iYear, iNum, My.Computer.Clock.LocalTime.Day + i)
                    str = Mid(str, 7, 4) & "-" & Mid(str, 4, 2) & "-" & Mid(str, 1, 2)
                    For j = 0 To UBound(arrCompeIdEventTypePartido)
                        idEventTypeArray = Split(arrCompeIdEventTypePartido(j), "@@")

                        szFechaGet = Mdl_Stats2.StatsCrearURLDescarga(strSTATS.nbDeporte, strSTATS.idCompeSTATS, "box", "eventTypeId=" & Trim(idEventTypeArray(0)) & "&season=" & Trim(strSTATS.idSeasonSTATS)) & "&date=" & str

                        Hoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                        Hoy = Hoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                        Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                        Fichero = CarpetaMaster & "\" & "file_" & sTipoA & "_" & Hoy & ".xml"
                        XmlFileEv = New XmlDocument()
                        Try
                            XmlFileEv.Load(szFechaGet)
                            XmlFileEv.Save(Fichero)
                            XmlEvents = XmlFileEv.SelectNodes("//event")
                            If XmlEvents.Count Then
                                Call CargarGrupoDePartidosSTATS(idDeporte, XmlFileEv, iTipoAct, idEventTypeString)
                                est = True
                            End If
                        Catch ex As Exception
                        End Try
                        XmlEvents = Nothing
                    Next
                Next
        End Select
        ' CargarGrupoDePartidosSTATS may have filled this list during the downloads; a non-empty
        ' list is mailed once for the whole run.
        If SDAPI_PartidosNoCasados <> "" Then
            Dim Asunto As String = "Importer de Resultados , " & strSDAPI.compeSDAPI & ". Partidos no casados u otras indicencias"
            Mdl_FuncionesLog.Enviarcorreo("", Asunto, "El siguiente grupo de partidos no estan casados, casalos usando el Mtno de calendarios." & vbCrLf & SDAPI_PartidosNoCasados, TIPO_MAIL_1)
        End If

        ' The lists end with a trailing comma, so the last element after Split is empty and the
        ' IsNumeric test drops it.
        If SDAPI_CompeticionesPartidosAnadidos <> "" Then
            arrCompesTmp = Split(SDAPI_CompeticionesPartidosAnadidos, ",")
            For i = 0 To UBound(arrCompesTmp)
                If IsNumeric(arrCompesTmp(i)) Then
                    ' Round renumbering depends on the competition type: 0 is left untouched, 4
                    ' and 1 use their own routines, any other type uses the elimination routine.
                    Select Case MdlFutbolCalendarios.GetIdTipoCompe(arrCompesTmp(i))
                        Case 0
                        Case 4
                            Call Mdb_Basket_GSM.PonerJornadaNBA(arrCompesTmp(i))
                        Case 1
                            Call Mdl_SDAPI.PonerJornadaLiga(arrCompesTmp(i))
                        Case Else
                            Call Mdl_GeneralesGSM.PonerJornadaLigaEliminatoria(arrCompesTmp(i), 0)
                    End Select
                End If
            Next
        End If
        ' est is True when any downloaded file had events, even if no game matched; the changed
        ' list may then be empty and the loop finds nothing numeric.
        If est Then
            Dim bPart As Boolean, Comando As String
            arrCompesTmp = Split(SDAPI_CompeticionesCambiadas, ",")
            For i = 0 To UBound(arrCompesTmp)
                If IsNumeric(arrCompesTmp(i)) Then
                    Comando = "COM=" & Trim(arrCompesTmp(i))
                    ' The CAL file is queued before the standings are rebuilt and whatever their
                    ' result.
                    Call FuncionesComunes.Generar_Fichero_Para_Envio_Automatico(bdMySqlM, Trim(arrCompesTmp(i)), "CAL", Comando)
                    Try
                        OE_DllClasificacion = New GARRITOR.GARRITOR
                        Comando = ""
                        Comando = "COM=" & Trim(arrCompesTmp(i))
                        Comando = Comando & "&FAS=0"
                        Comando = Comando & "&JORINI=0"
                        Comando = Comando & "&JORFIN=0"
                        Comando = Comando & "&XMLCODUNICO=0"
                        Comando = Comando & "&XML=0"
                        Comando = Comando & "&CLFFIN=0"
                        Dim szMensaje As String = ""
                        OE_DllClasificacion = New GARRITOR.GARRITOR
                        Dim retorno As Integer
                        ' XML=0 asks only for the standings to be built; the return code and
                        ' szMensaje decide what happens next.
                        retorno = OE_DllClasificacion.Generar_Clasificacion(Mdl_Globales.bdMySqlM, Mdl_Globales.Unidad_Servidor, Mdl_Globales.Unidad_Almacen, "\Drasara\Flash\", Mdl_Globales.DiscoOnline, Mdl_Globales.Directorio_Online, Comando, szMensaje)
                        ' Code 0 queues a CSF file with XML=1; code 100 sends nothing; any other
                        ' code mails the code and message.
                        Select Case retorno
                            Case 0 'Todo va bien
                                Comando = ""
                                Comando = "COM=" & Trim(arrCompesTmp(i))
                                Comando = Comando & "&FAS=0"
                                Comando = Comando & "&JORINI=0"
                                Comando = Comando & "&JORFIN=0"
                                Comando = Comando & "&XMLCODUNICO=0"
                                Comando = Comando & "&XML=1"
                                Comando = Comando & "&CLFFIN=0"
                                Call FuncionesComunes.Generar_Fichero_Para_Envio_Automatico(Mdl_Globales.bdMySqlM, Trim(arrCompesTmp(i)), "CSF", Comando)
                            Case 100 'no hay clasificaciones
                            Case Else
                                Dim Aviso2 As String = ""
                                Dim Asunto2 As String = "Importer de Resultados : Error Generando clasificacion"
                                ' The competition name and id in this text come from the shared
                                ' strSDAPI record, not from arrCompesTmp(i).
                                Dim mesaje2 As String = "Competicion: " & Trim(strSDAPI.compeOE) _
                                    & ", ID = " & Trim(strSDAPI.idCompe) _
                                    & " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente. " _
                                    & " Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " _
                                    & Trim(retorno) & ", " & szMensaje
                                Call Mdl_FuncionesLog.Enviarcorreo(Aviso2, Asunto2, mesaje2, TIPO_MAIL_1)
                        End Select
                        If retorno <> 0 Then
                        End If
                        OE_DllClasificacion = Nothing
                    Catch ex As Exception
                        ' The local szMensaje is declared inside the Try and is not in scope here,
                        ' so this mail uses the shared szMensaje.
                        Call Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de SDAPI. " & szMensaje & ". Err: " & ex.ToString, TIPO_MAIL_1)
                    End Try
                    OE_DllGenerador = Nothing
                End If
            Next
        End If
    End Sub
#End Region
#Region "Cargar Temporadas"
    ''' <summary>
    ''' Fills dvg1 with the rounds of each event type in one season of the current feed competition,
    ''' for mapping rounds to local phases.
    ''' </summary>
    Public Sub LoadRondasStast(ByVal dvg1 As DataGridView, ByVal idDeporte As String, ByVal iTemporada As Integer)
        Dim error1, BadError As Boolean
        Dim Hoy_Dia_Carpeta, CodSist As String
        Dim j As Short
        Const mask1 = "{0:0000}"
        Const mask = "{0:00}"
        Dim CodDep, CodEvSta, Carpeta, NomDep As String
        Dim i As Short
        Dim NodeName, CodEv, symbol, CodPais, sql As String
        Dim error2 As Boolean
        Dim Url As String
        FechaHoy = String.Format(mask1, My.Computer.Clock.LocalTime.Year) & String.Format(mask, My.Computer.Clock.LocalTime.Month) & String.Format(mask, My.Computer.Clock.LocalTime.Day)
        Hoy_Dia_Carpeta = FechaHoy & "-" & String.Format(mask, My.Computer.Clock.LocalTime.Hour) & String.Format(mask, My.Computer.Clock.LocalTime.Minute) & String.Format(mask, My.Computer.Clock.LocalTime.Second)
        Carpeta = DiscoLocal & "\" & "Drasara\stats" & "\" & "competiciones" & "\" & "rondas"
        Call Mdl_GeneralesGSM.CrearDirectoriosNecesarios(Carpeta)
        ' The competition id comes from strSTATS.idCompeSTATS, so that field must be set before
        ' calling; only the season is passed as a parameter.
        Url = Mdl_Stats2.StatsCrearURLDescarga(idDeporte, strSTATS.idCompeSTATS, "box", "season=" & Trim(iTemporada))

        Try
            Dim FullPathFileDest As String
            FullPathFileDest = Carpeta & "\" & "file_Compes_" & Trim(idDeporte) & "_" & Hoy_Dia_Carpeta & ".xml"
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(Url)
            XmlFileEv.Save(FullPathFileDest)
            XmlEvents = XmlFileEv.SelectNodes("//eventTypeItem")
            For i = 0 To XmlEvents.Count - 1
                CodDep = Trim(XmlEvents(i).SelectSingleNode("eventTypeId").InnerText)
                NomDep = Trim(XmlEvents(i).SelectSingleNode("name").InnerText)
                xmlItem = XmlEvents(i).SelectNodes("events/event/eventRound")
                ' Count - 1 > 0 means at least two rounds; with one round or none the event type
                ' gets a single placeholder row with round 0 and "--".
                If xmlItem.Count - 1 > 0 Then
                    For j = 0 To xmlItem.Count - 1
                        CodEvSta = Trim(xmlItem(j).SelectSingleNode("eventRoundId").InnerText)
                        Try
                            ' A round without a name node makes SelectSingleNode return Nothing
                            ' and throw, which leaves NodeName empty and adds a placeholder row
                            ' instead.
                            NodeName = Trim(xmlItem(j).SelectSingleNode("name").InnerText)
                        Catch ex As Exception
                            NodeName = ""
                        End Try
                        If NodeName <> "" Then
                            Call Mdl_Stats2.AnadiraDVGStats(dvg1, strSTATS.idCompeSTATS, CodDep, NomDep, CodEvSta, NodeName)
                        Else
                            Call Mdl_Stats2.AnadiraDVGStats(dvg1, strSTATS.idCompeSTATS, CodDep, NomDep, 0, "--")
                        End If
                    Next
                Else
                    Call Mdl_Stats2.AnadiraDVGStats(dvg1, strSTATS.idCompeSTATS, CodDep, NomDep, 0, "--")
                End If
            Next
            XmlEvents = Nothing
        Catch ex As Exception
            ' As in the league loader, the error is shown and logged, and rows added before it
            ' stay in the grid.
            MsgBox(ex.ToString)
            error1 = True
            MdlFutbolCsf.WriteLogFutbol("Error, Cargarcompeticiones deporte, Err: " & ex.ToString)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Saves remoteuri to filename with WebClient; any download error goes to the caller.
    ''' </summary>
    Public Sub descargaTexto(ByVal remoteuri As String, ByVal filename As String)
        Dim request As System.Net.WebClient = New System.Net.WebClient()
        request.DownloadFile(remoteuri, filename)
    End Sub
    ''' <summary>
    ''' Turns each event of one box document into the shared strParSDAPI record and matches it into
    ''' the local calendar. Touched competition ids are added to SDAPI_CompeticionesCambiadas and
    ''' SDAPI_CompeticionesPartidosAnadidos for CargarCalendarioStats to act on.
    ''' </summary>
    Public Function CargarGrupoDePartidosSTATS(ByVal idDeporte As Short, ByVal XmlNd As Xml.XmlDocument, ByVal iTipoAct As Short, ByVal idEventTypeString As String) As Boolean
        Dim ResultadosXML, error1, BadError, DetalleParticipantes, DetalleParticipantes_Liga As Boolean, iNumPartidos As Integer
        Dim j As Short
        CargarGrupoDePartidosSTATS = False
        Dim est As Boolean = False
        Try
            ResultadosXML = False
            error1 = False
            xmlPar = XmlNd.SelectNodes("//events/event")
            iNumPartidos = xmlPar.Count
            szMensaje = ""
            ' Mdl_SDAPI's matching reads the competition and sport from strSDAPI, so they are
            ' copied in from strSTATS first.
            strSDAPI.idCompe = strSTATS.idCompe
            strSDAPI.idDeporte = strSTATS.idDeporte
            If iNumPartidos Then
                For gameid As Short = 0 To xmlPar.Count - 1
                    ' The record is reset per event so fields from the previous game cannot leak
                    ' into this one.
                    Call Mdl_SDAPI.ResetStrParSDAPI()
                    strParSDAPI.game_id = xmlPar(gameid).SelectSingleNode("eventId").InnerText
                    Try
                        ' An event without eventRound throws here and gets stage "" and id "0",
                        ' which GetStatsFase turns into phase "0".
                        xmlItem = xmlPar(gameid).SelectNodes("eventRound")
                        strParSDAPI.stage = xmlItem(0).SelectSingleNode("name").InnerText
                        strParSDAPI.stage_id = xmlItem(0).SelectSingleNode("eventRoundId").InnerText
                    Catch ex As Exception
                        strParSDAPI.stage = ""
                        strParSDAPI.stage_id = "0"
                    End Try
                    strParSDAPI.CodFase = GetStatsFase(idEventTypeString, strParSDAPI.stage_id)

                    ' Runs after CodFase is set, since it works on the shared record.
                    Mdl_Stats2.CheckIfTipoFasePlayOff()
                    xmlItem = xmlPar(gameid).SelectNodes("startDate/date")
                    For j = 0 To xmlItem.Count - 1
                        ' Only the date whose dateType is "UTC" is kept; a 10-character value, a
                        ' bare date, gets "T" appended so it has the same date-then-T shape as a
                        ' full value.
                        If xmlItem(j).SelectSingleNode("dateType").InnerText = "UTC" Then
                            strParSDAPI.dateUTC = xmlItem(j).SelectSingleNode("full").InnerText
                            If Len(strParSDAPI.dateUTC) = 10 Then
                                strParSDAPI.dateUTC = strParSDAPI.dateUTC & "T"
                            End If

                        End If
                    Next
                    xmlItem = xmlPar(gameid).SelectNodes("eventStatus")
                    strParSDAPI.status = xmlItem(0).SelectSingleNode("eventStatusId").InnerText
                    ' Feed status "4" maps to 7, "5" to 9, "6", "23" and "26" to 8, "9" to 100;
                    ' "1", "2" and any unknown status map to 0.
                    Select Case strParSDAPI.status
                        Case "1"
                            'partido-scheduled 
                            'partido-pre-match
                            strParSDAPI.idEstado = 0
                        Case "2" 'En partido
                            strParSDAPI.idEstado = 0
                        Case "4"
                            'partido Terminado 
                            strParSDAPI.idEstado = 7
                        Case "5"
                            'partido Suspendido 
                            strParSDAPI.idEstado = 9
                        Case "6"
                            'partido Aplazado 
                            strParSDAPI.idEstado = 8
                        Case "9"
                            strParSDAPI.idEstado = 100
                        Case "23"
                            strParSDAPI.idEstado = 8
                        Case "26"
                            strParSDAPI.idEstado = 8
                        Case Else
                            strParSDAPI.idEstado = 0
                    End Select
                    ' Location type 1 fills the home side and 2 the away side; other types are
                    ' ignored. A non-numeric teamId is stored as "-1".
                    xmlItem = xmlPar(gameid).SelectNodes("teams/team")
                    For j = 0 To xmlItem.Count - 1
                        xmlTmp = xmlItem(j).SelectNodes("teamLocationType")
                        Dim teamCode As String = xmlTmp(0).SelectSingleNode("teamLocationTypeId").InnerText
                        Select Case teamCode
                            Case 1
                                If IsNumeric(xmlItem(j).SelectSingleNode("teamId").InnerText) Then
                                    strParSDAPI.home_team_id = xmlItem(j).SelectSingleNode("teamId").InnerText
                                    strParSDAPI.home_team = xmlItem(j).SelectSingleNode("nickname").InnerText
                                    ' Scores are read only when the mapped state is 7, so
                                    ' scheduled or postponed games carry no score.
                                    If strParSDAPI.idEstado = 7 Then
                                        strParSDAPI.home_score = Mdl_Stats2.STATSCogerResultadoSegunDeporte(xmlItem(j))
                                        strParSDAPI.fs_A = strParSDAPI.home_score
                                    End If
                                Else
                                    strParSDAPI.home_team_id = "-1"
                                End If
                            Case 2
                                If IsNumeric(xmlItem(j).SelectSingleNode("teamId").InnerText) Then
                                    strParSDAPI.away_team_id = xmlItem(j).SelectSingleNode("teamId").InnerText
                                    strParSDAPI.away_team = xmlItem(j).SelectSingleNode("nickname").InnerText
                                    If strParSDAPI.idEstado = 7 Then
                                        strParSDAPI.away_score = Mdl_Stats2.STATSCogerResultadoSegunDeporte(xmlItem(j))
                                        strParSDAPI.fs_B = strParSDAPI.away_score
                                    End If
                                Else
                                    strParSDAPI.away_team_id = "-1"
                                End If
                        End Select
                    Next
                    ' The week starts at 0, is taken from "week" if present and then replaced by
                    ' "seriesGameNumber" if present; a missing node throws and keeps the previous
                    ' value.
                    strParSDAPI.week = 0
                    Try
                        strParSDAPI.week = xmlPar(gameid).SelectSingleNode("week").InnerText
                    Catch ex As Exception
                    End Try
                    Try
                        strParSDAPI.week = xmlPar(gameid).SelectSingleNode("seriesGameNumber").InnerText
                    Catch ex As Exception
                    End Try
                    ' Teams are looked up only when neither side's id is empty; GetCodEqGs_STATS
                    ' returns -1 for a team with no local link.
                    If strParSDAPI.home_team_id <> "" And strParSDAPI.away_team_id <> "" Then
                        Dim CodLoc As Integer, nb As String, iCodPais As String, strLigaCodPais As String
                        nb = ""
                        strLigaCodPais = ""
                        iCodPais = ""
                        CodLoc = Mdl_Stats2.GetCodEqGs_STATS(strParSDAPI.home_team_id, nb, strLigaCodPais, iCodPais)
                        ' A mail is sent only for a positive feed id, so "-1" placeholders never
                        ' trigger it.
                        If CodLoc = -1 And CInt(strParSDAPI.home_team_id) > 0 Then
                            Dim SubTema As String, mes As String
                            SubTema = strSDAPI.compeSDAPI & ". Stats: Equipo no casado."
                            mes = "Equipo: " & strParSDAPI.home_team & ". Stats id = " _
                                & strParSDAPI.home_team_id & ". Casalo en el campo IdEquipoElvitra."
                            Call Mdl_FuncionesLog.Enviarcorreo("", SubTema, mes, TIPO_MAIL_2)
                        End If
                        strParSDAPI.idLoc = CodLoc
                        strParSDAPI.nbLoc = nb
                        strParSDAPI.paisL = strLigaCodPais
                        CodLoc = Mdl_Stats2.GetCodEqGs_STATS(strParSDAPI.away_team_id, nb, strLigaCodPais, iCodPais)
                        If CodLoc = -1 And CInt(strParSDAPI.away_team_id) > 0 Then
                            Dim SubTema As String, mes As String
                            nb = "" : strLigaCodPais = "" : iCodPais = ""
                            SubTema = strSDAPI.compeSDAPI & ". Stats: Equipo no casado."
                            mes = "Equipo: " & strParSDAPI.away_team & ". Stats id = " _
                                & strParSDAPI.away_team_id & ". Casalo en el campo IdEquipoElvitra."
                            Call Mdl_FuncionesLog.Enviarcorreo("", SubTema, mes, TIPO_MAIL_2)
                        End If
                        strParSDAPI.idVis = CodLoc
                        strParSDAPI.nbVis = nb
                        strParSDAPI.paisV = strLigaCodPais
                    End If
                    If strSDAPI.idCompe = 65016 Then
                        strSDAPI.idCompe = 65016
                    End If
                    ' Matching is attempted only when both teams resolved to codes of 0 or more.
                    If strParSDAPI.idLoc > -1 And strParSDAPI.idVis > -1 Then
                        Dim GeneraGrupoDePartidos As Boolean = False
                        ' When matching succeeds and GeneraGrupoDePartidos is True afterwards, a
                        ' line describing the added game is appended to szMensaje for the summary
                        ' mail.
                        If Mdl_SDAPI.CasarCalendario_SDAPI_Gs(GeneraGrupoDePartidos) Then
                            If GeneraGrupoDePartidos Then
                                ResultadosXML = True
                                szMensaje = szMensaje _
                                    & "Competicion, id = " & Trim(strSDAPI.idCompe) & ", Nb = " & Trim(strSDAPI.compeOE) _
                                    & " ---> " & strParSDAPI.nbLoc & " - " & strParSDAPI.nbVis _
                                    & ". FechaUTC = " & strParSDAPI.dateUTC & ", Resultado: " & strParSDAPI.fs_A & " - " & strParSDAPI.fs_B & vbCrLf
                            End If
                            est = True
                            ' The leading and trailing commas make the test exact: with list
                            ' "12,345," a search for ",45," in ",12,345," fails, so 45 is added.
                            If InStr("," & SDAPI_CompeticionesCambiadas, "," & Trim(strSDAPI.idCompe) & ",") = 0 Then
                                SDAPI_CompeticionesCambiadas = SDAPI_CompeticionesCambiadas & Trim(strSDAPI.idCompe) & ","
                            End If
                        End If
                    End If
                Next gameid
                ' Each competition enters the added-games list once, however many games were
                ' added.
                If ResultadosXML Then
                    If InStr("," & SDAPI_CompeticionesPartidosAnadidos, "," & Trim(strSDAPI.idCompe) & ",") = 0 Then
                        SDAPI_CompeticionesPartidosAnadidos = SDAPI_CompeticionesPartidosAnadidos & Trim(strSDAPI.idCompe) & ","
                    End If
                End If
                If ResultadosXML Then
                    ' The subject lists every competition added so far in this run, not only this
                    ' document's.
                    Dim Asunto As String = "Importer de Resultados : Se han añadido partidos en competiciones: " & SDAPI_CompeticionesPartidosAnadidos
                    Dim mesaje2 As String = "Comprueba que todo esta bien." & vbCrLf & szMensaje
                    Call Mdl_FuncionesLog.Enviarcorreo("", Asunto, mesaje2, TIPO_MAIL_1)
                End If
            End If
            Exit Function
        Catch ex As Exception
            ' Any error stops processing the remaining events of this document and is mailed with
            ' the competition ids.
            Dim aviso As String = "Deporte: " & strSTATS.nbDeporte & ", idCompe: " & Trim(strSTATS.idCompe) _
                & ", idCompeStats: " & Trim(strSTATS.idCompeSTATS)
            szMensaje = aviso
            Dim aviso2 As String = "Importer de Resultados : Error Cargando calendario de Stats"
            Dim Asunto As String = "CargarGrupoDePartidosStats" & vbCrLf & szMensaje & ". Err: " & ex.ToString
            Call Mdl_FuncionesLog.Enviarcorreo("", aviso2, Asunto, TIPO_MAIL_1)
        End Try
    End Function
    ''' <summary>
    ''' Returns the comma-joined event type ids from a '#'-separated list of '@@' pieces, taking the
    ''' third field of each piece.
    ''' </summary>
    Public Function GetStatsEventTypeItems(ByVal Garbeto_Gsm_String As String) As String
        Dim x As Integer, arrTmpFasesYRondas As String(), idFase As String, nbFasePasado As String, arrqq As String()
        Dim StatsEventTypeIdItems As String = ""
        Try
            nbFasePasado = ""
            StatsEventTypeIdItems = ""
            arrTmpFasesYRondas = Split(Garbeto_Gsm_String, "#")
            For x = 0 To UBound(arrTmpFasesYRondas)
                arrqq = Split(arrTmpFasesYRondas(x), "@@")
                idFase = arrqq(2)
                ' Only consecutive repeats collapse: third fields 10, 10, 20, 10 give "10,20,10".
                If idFase <> nbFasePasado Then
                    If StatsEventTypeIdItems = "" Then
                        StatsEventTypeIdItems = idFase
                    Else
                        StatsEventTypeIdItems = StatsEventTypeIdItems & "," & idFase
                    End If
                    nbFasePasado = idFase
                End If
            Next
            GetStatsEventTypeItems = StatsEventTypeIdItems
        Catch ex As Exception
            ' A piece with fewer than three fields throws, and the whole result becomes empty.
            GetStatsEventTypeItems = ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the local phase code mapped to a feed round id, or "0" when the id is "0" or no
    ''' piece matches.
    ''' </summary>
    Public Function GetStatsFase(ByVal idEventTypeString As String, ByVal StatsRoundId As String) As String
        Dim id As String, desc As String, pos As Short, arrCompe As String()
        Dim arrCompeIdEventTypePartido As String() = Split(idEventTypeString, "#")
        Dim desc2 As String
        If StatsRoundId <> "0" Then
            GetStatsFase = "0"
            For i As Short = 0 To UBound(arrCompeIdEventTypePartido)
                ' Each piece is read as '@@' fields, then "=" and the phase code; InStr finds the
                ' first "=", and pieces without one are skipped.
                pos = InStr(arrCompeIdEventTypePartido(i), "=")
                If pos Then
                    desc = Mid(arrCompeIdEventTypePartido(i), pos + 1)
                    desc2 = Mid(arrCompeIdEventTypePartido(i), 1, pos - 1)
                    arrCompe = Split(desc2, "@@")
                    ' The fourth field is compared with the round id, so "a@@b@@10@@55=3" with
                    ' round "55" returns "3". A left part with fewer than four fields throws, and
                    ' the error goes to the caller.
                    If arrCompe(3) = StatsRoundId Then
                        GetStatsFase = desc
                        Exit For
                    End If
                End If
            Next
        Else
            GetStatsFase = "0"
        End If
    End Function
End Module

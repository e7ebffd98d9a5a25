Imports System.Data
Imports MySQLDriverCS

''' <summary>
''' Several routines share these module fields and set them to Nothing when done, so the routines
''' must not run interleaved.
''' </summary>
Module MdlCalendarios
    Private XmlFile As Xml.XmlDocument
    Private XmlCalendario As Xml.XmlNodeList
    Private XmlPar As Xml.XmlNodeList
    Private XmlData As Xml.XmlNodeList
    Public bdC As DaoBase
    Public bdComp As DAO.Database
    Public bdCal As DaoBase
    Public bdCalendariosOP As DAO.Database
    Private Property GetCodigoFaseFromElvitraRounTypeNumeric As Integer

    Sub CasarCalendario(ByVal szFileCalendarioElvitra As String)
        'Casamos los partidos del feed de calendarios de Elvitra con los del calendario interno
        'Cargar el Xml de Elvitra
        Dim szCompGs As String
        Dim lCodCElvitra As Integer
        Dim lCodELElvitra As Integer
        Dim iNodos As Short
        Dim lIdParElvitra As Integer
        Dim iRoundNumber, iJornada As Short
        Dim iNodosPartidos As Short
        Dim sRoundType, sTeamRef As String
        Dim sGameRef, sSide As String
        Dim iNodosTeams, i As Short
        Dim lCodEqL, lCodEqV As Integer


        Try
            XmlFile = New Xml.XmlDocument
            XmlFile.Load(szFileCalendarioElvitra)
        Catch ex As Exception
            WriteLog("CasarCalendario: No se ha podido cargar el archivo: " & szFileCalendarioElvitra & " Err:" & ex.ToString, 1)
            Exit Sub
        End Try

        bdCal = New DaoBase()
        bdCalendariosOP = bdCal.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\PrivoTecCalendarios.mdb")

        'Tomar el nodo que nos indica el código de competición de Elvitra
        XmlCalendario = XmlFile.SelectNodes("SoccerFeed/SoccerDocument")
        iNodos = XmlCalendario.Count
        ' Only a feed with exactly one SoccerDocument is accepted. A file with none or with
        ' several is logged, shown to the user and skipped.
        If iNodos = 1 Then
            'El calendario solo contendrá un nodo SoccerDocument al qes una competición con fases,
            'grupos y ni diferentes temporadas a la vez
            sGameRef = XmlCalendario(0).Name
            ' The competition and season ids pass through CShort, so they must fit in a Short (at
            ' most 32767). Larger values raise an overflow.
            lCodCElvitra = CShort(Trim(XmlCalendario(0).SelectSingleNode("@competition_id").Value))
            lCodELElvitra = CShort(Trim(XmlCalendario(0).SelectSingleNode("@season_id").Value))
        Else
            WriteLog("CasarCalendario: El archivo no es de calendario, no tiene nodo SoccerFeed: " & szFileCalendarioElvitra, 1)
            MsgBox("CasarCalendario: El archivo no es de calendario, no tiene nodo SoccerFeed: " & szFileCalendarioElvitra, 16, "Atención")
            bdCal.CloseDatabase(bdCalendariosOP)
            bdCal = Nothing
            Exit Sub
        End If

        'Tomar el código de competición de Gs equivalente al de Elvitra y el año
        szCompGs = AbrirBaseCompeticionGs(lCodCElvitra, lCodELElvitra, bdComp)

        ' Recorrer todos los nodos que contienen los partidos
        XmlCalendario = Nothing
        XmlCalendario = XmlFile.SelectNodes("SoccerFeed/SoccerDocument/*")
        iNodosPartidos = XmlCalendario.Count
        iNodos = 0
        ' Only the leading run of MatchData children is processed. The walk stops at the first
        ' child with another name, so match nodes must come before any other child of
        ' SoccerDocument.
        Do While iNodos < iNodosPartidos AndAlso XmlCalendario(iNodos).Name = "MatchData"

            'Tomar parejas de equipos del partido
            sGameRef = Trim(XmlCalendario(iNodos).SelectSingleNode("@uID").Value)
            ' Mid drops the first character of the uID, so "g123" becomes 123.
            lIdParElvitra = Mid(sGameRef, 2)

            XmlPar = XmlCalendario(iNodos).SelectNodes("MatchInfo")
            Try
                ' A missing MatchDay attribute ends in the Catch and counts as 0, meaning no
                ' matchday.
                iJornada = Trim(XmlPar(0).SelectSingleNode("@MatchDay").Value)
            Catch ex As Exception
                iJornada = 0
            End Try
            ' RoundType and RoundNumber share one Try. If either attribute is missing, both fall
            ' back to no phase.
            Try
                iRoundNumber = Trim(XmlPar(0).SelectSingleNode("@RoundNumber").Value)
                sRoundType = Trim(XmlPar(0).SelectSingleNode("@RoundType").Value)
            Catch ex As Exception
                iRoundNumber = 0
                sRoundType = ""
            End Try

            XmlPar = Nothing
            XmlPar = XmlCalendario(iNodos).SelectNodes("TeamData")
            iNodosTeams = XmlPar.Count
            For i = 0 To iNodosTeams - 1
                'Tomar el código de los equipos y casarlos con Drasara
                sTeamRef = Trim(XmlPar(i).SelectSingleNode("@TeamRef").Value)
                sSide = Trim(XmlPar(i).SelectSingleNode("@Side").Value)
                ' Any side other than "Home" is treated as the away team.
                If sSide = "Home" Then
                    ' Mid strips the leading letter of TeamRef, so "t45" becomes the Elvitra team id
                    ' 45.
                    lCodEqL = GetCodigoEquipoGsFromCorrespondencias(CInt(Mid(sTeamRef, 2)))
                Else
                    lCodEqV = GetCodigoEquipoGsFromCorrespondencias(CInt(Mid(sTeamRef, 2)))
                End If
            Next

            'Casar los partido de calendario de Gs equivalente al de Elvitra
            CasarPartidoEnCalendario_MySQL(CInt(szCompGs), lIdParElvitra, lCodCElvitra, lCodEqL, lCodEqV, sRoundType, iRoundNumber, iJornada)
            iNodos += 1
        Loop

        XmlCalendario = Nothing
        XmlFile = Nothing
        ' Both databases opened by this routine are closed here, after every game has been
        ' processed.
        bdComp.Close()
        bdCalendariosOP.Close()
        bdCal = Nothing
        bdC = Nothing

    End Sub
    Function AbrirBaseCompeticionGs(ByVal lidComElvitra As Integer, ByVal lidAnnoElvitra As Short, ByRef bdCompeticion As DAO.Database) As Integer
        Dim lCompeticion As Long
        Dim rsS As DAO.Recordset
        Dim sSqlS As String
        Dim path As String

        ' Buscar el código de competición de Gs
        sSqlS = "SELECT * FROM Competiciones WHERE idElvitra = " & Trim(lidComElvitra) & " AND Season = " & Trim(lidAnnoElvitra)
        rsS = bdOPGS.OpenRecordset(sSqlS, DAO.RecordsetTypeEnum.dbOpenDynaset)
        lCompeticion = 0
        If Not rsS.EOF Then
            lCompeticion = rsS.Fields("idGs").Value
        End If
        rsS.Close()

        ' The code is padded to five digits, so competition 42 opens "00042.mdb". An unmapped
        ' competition opens "00000.mdb".
        path = DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", lCompeticion) & ".mdb"

        bdC = New DaoBase()
        bdCompeticion = bdC.OpenDatabase(path)

        AbrirBaseCompeticionGs = lCompeticion
    End Function

    Sub CasarPartidoEnCalendario_Access(ByVal bdC As DAO.Database, ByVal lCodCGs As Integer, ByVal lIdParElvitra As Integer, ByVal lCodCElvitra As Integer, ByVal lCodEqL As Integer, ByVal lCodEqV As Integer, ByVal sRoundType As String, ByVal iRoundNumber As Short, ByVal iJornada As Short)
        'Casar los partido de calendario de Gs equivalente al de Elvitra

    End Sub
    ''' <summary>
    ''' This reads and writes bdCalendariosOP, so it only works while a caller such as
    ''' CasarCalendario has that module-level database open.
    ''' </summary>
    Sub CasarPartidoEnCalendario_MySQL(ByVal lCodCGs As Integer, ByVal lIdParElvitra As Integer, ByVal lCodCElvitra As Integer, ByVal lCodEqL As Integer, ByVal lCodEqV As Integer, ByVal sRoundType As String, ByVal iRoundNumber As Short, ByVal iJornada As Short)
        'Casar los partido de calendario de Gs equivalente al de Elvitra
        Dim iCodFaseGs As Short, iJorElvitra As Short
        Dim rs As ADODB.Recordset
        Dim rsCal As DAO.Recordset
        Dim sSql As String

        ' Elvitra externo
        sSql = "SELECT * FROM Calendario WHERE idPartidoElvitra = " & Trim(lIdParElvitra)
        rsCal = bdCalendariosOP.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rsCal.EOF Then
            ' A nonzero phase makes the matchday relative to that phase. With no phase, the feed's
            ' matchday is used as it is.
            iCodFaseGs = GetCodigoFaseFromElvitra_MySQL(lCodCGs, sRoundType, iRoundNumber)
            If iCodFaseGs <> 0 Then
                iJorElvitra = GetJornadaFromElvitra_MySQL(lCodCGs, iCodFaseGs, iJornada)
            Else
                iJorElvitra = iJornada
            End If
            If iCodFaseGs = 0 Then
                ' With neither phase nor matchday, any fixture with a nonzero Jornada between the
                ' two teams matches.
                If iJorElvitra = 0 Then
                    'Competición sin fases: sólo 1 fase y 1 jornada
                    sSql = "SELECT idLoc, idVis, idCal, CodFase, Jornada FROM Calendario "
                    sSql = sSql & " WHERE idCompe = " & Trim(lCodCGs)
                    sSql = sSql & "   AND Jornada <> 0"
                Else
                    'Competición de liga sin fases pero más de una jornada
                    sSql = "SELECT idLoc, idVis, idCal, CodFase, Jornada FROM Calendario "
                    sSql = sSql & " WHERE idCompe = " & Trim(lCodCGs)
                    sSql = sSql & "   AND Jornada = " & Trim(iJorElvitra)
                End If
            Else
                'Competición con fases y con o sin jornadas
                sSql = "SELECT idLoc, idVis, idCal, CodFase, Jornada FROM Calendario "
                sSql = sSql & " WHERE idCompe = " & Trim(lCodCGs)
                sSql = sSql & "   AND CodFase = " & Trim(iCodFaseGs)
                sSql = sSql & "   AND Jornada = " & Trim(iJorElvitra)
            End If
            ' The team filters are always added. An unmapped team comes in as -1, matches no
            ' fixture, and the game is reported as unmatched.
            sSql = sSql & " AND idLoc = " & Trim(lCodEqL)
            sSql = sSql & " AND idVis = " & Trim(lCodEqV)
            rs = New ADODB.Recordset
            rs.Open(sSql, Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' When several fixtures fit, only the first row is used.
            If Not rs.EOF Then
                rsCal.AddNew()
                rsCal.Fields("idCompGs").Value = lCodCGs
                rsCal.Fields("idCompElviTra").Value = lCodCElvitra
                rsCal.Fields("CodLocal").Value = lCodEqL
                rsCal.Fields("CodVisitante").Value = lCodEqV
                rsCal.Fields("CodFase").Value = iCodFaseGs
                ' This stores the feed's own matchday, not the phase-relative one used in the
                ' search.
                rsCal.Fields("Jornada").Value = iJornada
                rsCal.Fields("idPartidoElvitra").Value = lIdParElvitra
                rsCal.Fields("idPartidoGs").Value = rs.Fields("IdCal").Value
                rsCal.Update()
            Else
                WriteLog("No se puede casar el partido: " & Trim(lIdParElvitra), 1)
                ' MsgBox is modal, so each unmatched game halts the import until the message is
                ' dismissed.
                MsgBox("Error: No se puede casar el partido" & Trim(lIdParElvitra), 16, "Atencion")
            End If
            rs.Close()
        End If
        rsCal.Close()

    End Sub
    Function GetCodigoFaseFromElvitra_Access(ByVal bdC As DAO.Database, ByVal sRoundType As String, ByVal iRoundNumber As Short) As Short
        'Devolver el código de fase de Gs a partir del RoundType y RoundNumber
        Dim reg As Short
        Dim rs As DAO.Recordset
        Dim sSql As String

        If iRoundNumber = 0 Then
            'No hay fases
            GetCodigoFaseFromElvitra_Access = 0
        Else
            Select Case sRoundType
                Case "Quarter-Finals"
                    GetCodigoFaseFromElvitra_Access = 3
                Case "Semi-Finals"
                    GetCodigoFaseFromElvitra_Access = 2
                Case "3rd and 4th Place"
                    GetCodigoFaseFromElvitra_Access = 1
                Case "Final"
                    GetCodigoFaseFromElvitra_Access = 1
                Case Else
                    GetCodigoFaseFromElvitra_Access = 0
                    'Localizar las fases de Gs con un código > 3
                    sSql = "SELECT CodFase FROM Fases WHERE CodFase > 3 ORDER BY CodFase DESC"
                    rs = bdC.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                    reg = 1
                    'Buscar el código de fase equivalente al número de ronda de Elvitra
                    Do Until rs.EOF = True Or reg >= iRoundNumber
                        rs.MoveNext()
                        reg += 1
                    Loop
                    GetCodigoFaseFromElvitra_Access = rs.Fields("CodFase").Value
                    rs.Close()
            End Select
        End If
    End Function

    Function GetCodigoFaseFromElvitra_MySQL(ByVal iCom As Integer, ByVal sRoundType As String, ByVal iRoundNumber As Short) As Short
        'Devolver el código de fase de Gs a partir del RoundType y RoundNumber
        Dim reg As Short
        Dim rs As ADODB.Recordset
        Dim sSql As String

        ' A RoundNumber of 0 means no phases whatever the RoundType. Even a "Final" with round 0
        ' returns 0.
        If iRoundNumber = 0 Then
            'No hay fases
            GetCodigoFaseFromElvitra_MySQL = 0
        Else
            ' The knockout rounds map to fixed codes that count down to the final. The third-place
            ' match and the final share code 1, so both are looked up in the same phase.
            Select Case sRoundType
                Case "Quarter-Finals"
                    GetCodigoFaseFromElvitra_MySQL = 3
                Case "Semi-Finals"
                    GetCodigoFaseFromElvitra_MySQL = 2
                Case "3rd and 4th Place"
                    GetCodigoFaseFromElvitra_MySQL = 1
                Case "Final"
                    GetCodigoFaseFromElvitra_MySQL = 1
                Case Else
                    GetCodigoFaseFromElvitra_MySQL = 0
                    'Localizar las fases de Gs con un código > 3
                    sSql = "SELECT * FROM CompeticionesFases"
                    sSql = sSql & " WHERE idCompe = " & Trim(iCom)
                    sSql = sSql & "   AND CodFase > 3"
                    sSql = sSql & " ORDER BY CodFase DESC"
                    rs = New ADODB.Recordset
                    rs.Open(sSql, bdMySQL)
                    reg = 1
                    'Buscar el código de fase equivalente al número de ronda de Elvitra
                    Do Until rs.EOF = True Or reg >= iRoundNumber
                        rs.MoveNext()
                        reg += 1
                    Loop
                    If Not rs.EOF Then
                        GetCodigoFaseFromElvitra_MySQL = rs.Fields("CodFase").Value
                    End If
                    rs.Close()
            End Select
        End If
    End Function

    Function GetJornadaFromElvitra_Access(ByVal bdC As DAO.Database, ByVal iCodFaseGs As Short, ByVal iJorElvitra As Short) As Short
        'Recuperar los número de jornadas de las fases con código superior al de la fase del parámetro
        Dim rs As DAO.Recordset
        Dim sSql As String

        ' Unlike the MySQL variant, this reads every row of Fases in the given database, with no
        ' competition filter.
        sSql = "SELECT SUM(NJornadas) FROM Fases WHERE CodFase > " & Trim(iCodFaseGs)
        rs = bdC.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields(0).Value) Then
                GetJornadaFromElvitra_Access = iJorElvitra - rs.Fields(0).Value
            Else
                GetJornadaFromElvitra_Access = iJorElvitra
            End If
        Else
            GetJornadaFromElvitra_Access = iJorElvitra
        End If
        rs.Close()
    End Function

    Function GetJornadaFromElvitra_MySQL(ByVal iCom As Integer, ByVal iCodFaseGs As Short, ByVal iJorElvitra As Short) As Short
        'Recuperar los número de jornadas de las fases con código superior al de la fase del parámetro
        Dim rs As ADODB.Recordset
        Dim sSql As String

        ' This subtracts the matchdays of every earlier phase, meaning phases with a higher code.
        ' For example, phases 5 and 4 with 3 and 2 matchdays and a feed matchday of 7 in phase 3
        ' give 7 - (3 + 2) = 2. When no such phase exists, SUM is NULL and the matchday is
        ' returned unchanged.
        sSql = "SELECT SUM(NJornadas) FROM CompeticionesFases"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & "   AND CodFase > " & Trim(iCodFaseGs)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields(0).Value) Then
                GetJornadaFromElvitra_MySQL = iJorElvitra - rs.Fields(0).Value
            Else
                GetJornadaFromElvitra_MySQL = iJorElvitra
            End If
        Else
            GetJornadaFromElvitra_MySQL = iJorElvitra
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' This returns -1 when the correspondence table has no row for the Elvitra id.
    ''' </summary>
    Function GetCodigoEquipoGsFromCorrespondencias(ByVal lCodElvitra As Integer) As Integer
        'Buscar el código de equipo Gs que corresponde al código externo Elvitra 
        Dim rs As DAO.Recordset
        Dim sSql As String


        sSql = "SELECT idGS FROM Equipos WHERE idElvitra = " & Trim(lCodElvitra)
        rs = bdOPGS.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            GetCodigoEquipoGsFromCorrespondencias = rs.Fields("idGS").Value
        Else
            GetCodigoEquipoGsFromCorrespondencias = -1
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Each Narracion child is added as a new row. Nothing is deleted or checked first, so every
    ''' run appends the whole list again.
    ''' </summary>
    Sub LoadTextosMarcador()
        Dim Registros As Short
        Dim rsC As DAO.Recordset
        Dim sSql, slDes, slId, szNarracion As String

        Try
            XmlFile = New Xml.XmlDocument
            XmlFile.Load("c:\drasara\config\GS_FUTBOL_IDIOMAS_0.Xml")
        Catch ex As Exception
            WriteLog("Cargar textos calendario : c:\drasara\config\GS_FUTBOL_IDIOMAS_0.Xml Err:" & ex.ToString, 1)
            Exit Sub
        End Try

        bdCal = New DaoBase()
        bdCalendariosOP = bdCal.OpenDatabase("c:\drasara\basesdatos\TextosMarcador.Mdb")

        sSql = "SELECT * FROM TextosNarracion"
        rsC = bdCalendariosOP.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        'Tomar los nodos de textos de narración
        XmlCalendario = XmlFile.SelectNodes("Idiomas/Narracion/*")
        Registros = XmlCalendario.Count


        For Registros = 0 To XmlCalendario.Count - 1
            szNarracion = XmlCalendario.Item(0).Name
            slId = Trim(XmlCalendario(Registros).SelectSingleNode("@ID").Value)
            slDes = Trim(XmlCalendario(Registros).SelectSingleNode("@DES").Value)

            rsC.AddNew()
            rsC.Fields("IDTexto").Value = slId
            rsC.Fields("Texto").Value = slDes
            ' 1 is dbUpdateRegular, and False means the change is not forced over a conflicting
            ' edit.
            rsC.Update(1, False)
        Next
        rsC.Close()
        bdCal.CloseDatabase(bdCalendariosOP)
        XmlCalendario = Nothing
        XmlFile = Nothing
        bdCal = Nothing
    End Sub
    ''' <summary>
    ''' This matches a competition's games straight from the downloaded F1 file. The Elvitra game id is
    ''' written into the MySQL Calendario instead of the PrivoTecCalendarios database.
    ''' </summary>
    Sub CasarCalendarioFromElvitraBase(ByVal idCompGs As Integer, ByVal idTempElvitra As Integer, ByVal idCompElvitra As Integer, ByVal idDirectosElvitra As Integer)
        Dim fXMLDoc As Xml.XmlDocument
        Dim nList0, nList1 As Xml.XmlNodeList
        Dim fileInfo As String
        Dim idParElvitra, idEquipoLoc, idEquipoVis As Integer
        Dim idRoundType, idRoundNumber, idJor As Short
        Dim iPosPar, iPosEq As Integer

        'Cargar el Xml de Elvitra
        fileInfo = BajarArchivoTipoCompeticion(idCompElvitra, idTempElvitra, "F1")
        Try
            fXMLDoc = New Xml.XmlDocument
            fXMLDoc.Load(fileInfo)
        Catch ex As Exception
            ' A file that cannot be loaded is skipped with no log entry.
            Exit Sub
        End Try

        ' Any exception inside the game loop ends the remaining games silently.
        Try
            'Cargar los partidos en la tabla de calendarios
            nList0 = fXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData")
            For iPosPar = 0 To nList0.Count - 1
                ' Every "g" is removed from the uID, so "g987" becomes 987.
                idParElvitra = Replace(nList0.Item(iPosPar).SelectSingleNode("@uID").Value, "g", "")
                nList1 = nList0.Item(iPosPar).SelectNodes("MatchInfo")
                Try
                    ' This path expects numeric round types (3, 4, 6 and 1 in the numeric
                    ' mapping). A non-numeric value ends in the Catch and becomes 0.
                    idRoundType = Trim(nList1.Item(0).SelectSingleNode("@RoundType").Value)
                Catch ex As Exception
                    idRoundType = 0
                End Try
                Try
                    idRoundNumber = Trim(nList1.Item(0).SelectSingleNode("@RoundNumber").Value)
                Catch ex As Exception
                    idRoundNumber = 0
                End Try
                Try
                    idJor = Trim(nList1.Item(0).SelectSingleNode("@MatchDay").Value)
                Catch ex As Exception
                    idJor = 0
                End Try
                'Cargar los datos de partido y datos de los equipos
                nList1 = nList0.Item(iPosPar).SelectNodes("TeamData")
                For iPosEq = 0 To nList1.Count - 1
                    ' Any Side other than "Away" is taken as the home team.
                    Select Case nList1.Item(iPosEq).SelectSingleNode("@Side").Value
                        Case "Away"
                            idEquipoVis = GetCodigoEquipoGsFrom_MySQL(Trim(Replace(nList1.Item(iPosEq).SelectSingleNode("@TeamRef").Value, "t", "")))
                        Case Else
                            idEquipoLoc = GetCodigoEquipoGsFrom_MySQL(Trim(Replace(nList1.Item(iPosEq).SelectSingleNode("@TeamRef").Value, "t", "")))
                    End Select
                Next
                ' This resolves to the seven-argument overload, which updates the MySQL fixture
                ' itself.
                CasarPartidoEnCalendario_MySQL(idCompGs, idParElvitra, idEquipoLoc, idEquipoVis, idRoundType, idRoundNumber, idJor)
            Next
            nList0 = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' This returns -1 when no team in the listed sports carries this Elvitra id. -1 matches no
    ''' fixture later on.
    ''' </summary>
    Function GetCodigoEquipoGsFrom_MySQL(ByVal lCodElvitra As Integer) As Integer
        'Buscar el código de equipo Gs que corresponde al código externo Elvitra en competición de Elvitra
        Dim rs As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT idEquipo FROM Equipos WHERE (idDeporte = 1 OR idDeporte = 101 or idDeporte = 16) AND idEquipoElvitra = " & Trim(lCodElvitra)
        rs = New ADODB.Recordset
        rs.Open(sSql, Globales.bdMySQL)
        If Not rs.EOF Then
            GetCodigoEquipoGsFrom_MySQL = rs.Fields("idEquipo").Value
        Else
            GetCodigoEquipoGsFrom_MySQL = -1
        End If
        rs.Close()
    End Function

    Function GetCodigoFaseFromElvitraRoundTypeNumeric_Access(ByVal bdC As DAO.Database, ByVal iRoundType As Short, ByVal iRoundNumber As Short) As Short
        'Devolver el código de fase de Gs a partir del RoundType y RoundNumber
        Dim reg As Short
        Dim rs As DAO.Recordset
        Dim sSql As String

        If iRoundNumber = 0 Then
            'No hay fases
            GetCodigoFaseFromElvitraRoundTypeNumeric_Access = 0
        Else
            Select Case iRoundType
                Case 3 ' "Quarter-Finals"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_Access = 3
                Case 4 ' "Semi-Finals"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_Access = 2
                Case 6 ' "3rd and 4th Place"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_Access = 1
                Case 1 ' "Final"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_Access = 1
                Case Else
                    GetCodigoFaseFromElvitraRoundTypeNumeric_Access = 0
                    'Localizar las fases de Gs con un código > 3
                    sSql = "SELECT CodFase FROM Fases WHERE CodFase > 3 ORDER BY CodFase DESC"
                    rs = bdC.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                    reg = 1
                    'Buscar el código de fase equivalente al número de ronda de Elvitra
                    Do Until rs.EOF = True Or reg >= iRoundNumber
                        rs.MoveNext()
                        reg += 1
                    Loop
                    GetCodigoFaseFromElvitraRoundTypeNumeric_Access = rs.Fields("CodFase").Value
                    rs.Close()
            End Select
        End If
    End Function


    ''' <summary>
    ''' Round types 3, 4, 6 and 1 stand for the knockout rounds named beside them. Any other value
    ''' is ranked among the phases with a code above 3.
    ''' </summary>
    Function GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL(ByVal iCom As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short) As Short
        'Devolver el código de fase de Gs a partir del RoundType y RoundNumber
        Dim reg As Short
        Dim rs As ADODB.Recordset
        Dim sSql As String

        If iRoundNumber = 0 Then
            'No hay fases
            GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = 0
        Else
            Select Case iRoundType
                Case 3 ' "Quarter-Finals"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = 3
                Case 4 ' "Semi-Finals"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = 2
                Case 6 ' "3rd and 4th Place"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = 1
                Case 1 ' "Final"
                    GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = 1
                Case Else
                    GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = 0
                    'Localizar las fases de Gs con un código > 3
                    sSql = "SELECT * FROM CompeticionesFases"
                    sSql = sSql & " WHERE idCompe = " & Trim(iCom)
                    sSql = sSql & "   AND CodFase > 3"
                    sSql = sSql & " ORDER BY CodFase DESC"
                    rs = New ADODB.Recordset
                    rs.Open(sSql, bdMySQL)
                    reg = 1
                    'Buscar el código de fase equivalente al número de ronda de Elvitra
                    Do Until rs.EOF = True Or reg >= iRoundNumber
                        rs.MoveNext()
                        reg += 1
                    Loop
                    If Not rs.EOF Then
                        GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL = rs.Fields("CodFase").Value
                    End If
                    rs.Close()
            End Select
        End If
    End Function

    Sub CasarPartidoEnCalendario2_Access(ByVal bdC As DAO.Database, ByVal lCodCGs As Integer, ByVal lIdParElvitra As Integer, ByVal lCodCElvitra As Integer, ByVal lCodEqL As Integer, ByVal lCodEqV As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short, ByVal iJornada As Short)
        'Casar los partido de calendario de Gs equivalente al de Elvitra
    End Sub

    ''' <summary>
    ''' For each game of the competition and season in the Elvitra MySQL base, the home and away team
    ''' names are read and passed to CheckIfExisteEquipo.
    ''' </summary>
    Sub IncluirEquiposTMP(ByVal idCompGs As Integer, ByVal idTempElvitra As Short, ByVal idCompElvitra As Integer)
        Dim dataReaderCalen As System.Data.IDataReader
        Dim dataReaderEq As System.Data.IDataReader
        Dim iJor, idRoundNumber, idRoundType As Short
        Dim objCom As New MySQLCommand
        Dim objComEq As New MySQLCommand

        objCom.Connection = Globales.DBCon     ' Set its Connection property.
        objCom.CommandText = "SELECT * FROM Game WHERE competition_id = " & Trim(idCompElvitra) & " AND season_id = " & Trim(idTempElvitra)
        objCom.CommandType = CommandType.Text

        bdCal = New DaoBase()
        bdCalendariosOP = bdCal.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\PrivoTecCalendarios.mdb")
        bdC = Nothing

        ' Any failure while reading games stops the loop without a log entry. The databases are
        ' still closed afterwards.
        Try
            ' Execute the query and obtain a data reader. 
            dataReaderCalen = objCom.ExecuteReader()

            'Open database of Competition 

            Dim path As String
            path = DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", idCompGs) & ".mdb"

            bdC = New DaoBase()
            Globales.bdCompeticion = bdC.OpenDatabase(path)

            Do While dataReaderCalen.Read()
                If Not IsDBNull(dataReaderCalen("matchday")) Then
                    iJor = dataReaderCalen("matchday")
                Else
                    iJor = 0
                End If
                If Not IsDBNull(dataReaderCalen("game_round")) Then
                    idRoundNumber = dataReaderCalen("game_round")
                Else
                    idRoundNumber = 0
                End If
                If Not IsDBNull(dataReaderCalen("game_round_type_id")) Then
                    idRoundType = dataReaderCalen("game_round_type_id")
                Else
                    idRoundType = 0
                End If
                'Equipo local

                objComEq = New MySQLCommand
                objComEq.Connection = Globales.DBCon     ' Set its Connection property.
                objComEq.CommandText = "SELECT name FROM Team WHERE id = " & Trim(dataReaderCalen("home_team"))
                objComEq.CommandType = CommandType.Text
                dataReaderEq = objComEq.ExecuteReader()
                If dataReaderEq.Read() Then

                    CheckIfExisteEquipo(bdOPGS, dataReaderCalen("home_team"), dataReaderEq("name"))
                End If

                dataReaderEq.Close()
                dataReaderEq = Nothing
                objComEq.Dispose()

                'Equipo visitante
                objComEq = New MySQLCommand
                objComEq.Connection = Globales.DBCon     ' Set its Connection property.
                objComEq.CommandText = "SELECT name FROM Team WHERE id = " & Trim(dataReaderCalen("away_team"))
                objComEq.CommandType = CommandType.Text
                dataReaderEq = objComEq.ExecuteReader()
                If dataReaderEq.Read() Then
                    CheckIfExisteEquipo(bdOPGS, dataReaderCalen("away_team"), dataReaderEq("name"))
                End If

                dataReaderEq.Close()

                dataReaderEq = Nothing
                objComEq.Dispose()

            Loop
            dataReaderCalen.Close()
            dataReaderCalen = Nothing
        Catch x As Exception
        End Try

        If Not bdC Is Nothing Then bdC.CloseDatabase(Globales.bdCompeticion)
        bdCal.CloseDatabase(bdCalendariosOP)
        bdCal = Nothing
        bdC = Nothing
    End Sub

    Sub CasarPartidoEnCalendarioDeCompeticion_Access(ByVal bdC As DAO.Database, ByVal lIdParElvitra As Integer, ByVal lCodEqL As Integer, ByVal lCodEqV As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short, ByVal iJornada As Short)
        'Casar los partido de calendario de Gs equivalente al de Elvitra
    End Sub
    Sub CasarPartidoEnCalendario_MySQL(ByVal iCom As Integer, ByVal lIdParElvitra As Integer, ByVal lCodEqL As Integer, ByVal lCodEqV As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short, ByVal iJornada As Short)
        'Casar los partido de calendario de Gs equivalente al de Elvitra
        Dim iCodFaseGs As Short, iJorElvitra As Short
        Dim rs As ADODB.Recordset
        Dim sSql As String

        ' The numeric round type is mapped with the same fixed codes and ranking as the text
        ' version.
        iCodFaseGs = GetCodigoFaseFromElvitraRoundTypeNumeric_MySQL(iCom, iRoundType, iRoundNumber)
        If iCodFaseGs <> 0 Then
            iJorElvitra = GetJornadaFromElvitra_MySQL(iCom, iCodFaseGs, iJornada)
        Else
            iJorElvitra = iJornada
        End If
        If iCodFaseGs = 0 Then
            If iJorElvitra = 0 Then
                'Competición sin fases: sólo 1 fase y 1 jornada
                sSql = "SELECT * FROM Calendario "
                sSql = sSql & " WHERE idCompe = " & Trim(iCom)
                sSql = sSql & "   AND Jornada <> 0"
            Else
                'Competición de liga sin fases pero más de una jornada
                sSql = "SELECT * FROM Calendario "
                sSql = sSql & " WHERE idCompe = " & Trim(iCom)
                sSql = sSql & "   AND Jornada = " & Trim(iJorElvitra)
            End If
        Else
            'Competición con fases y con o sin jornadas
            sSql = "SELECT * FROM Calendario "
            sSql = sSql & " WHERE idCompe = " & Trim(iCom)
            sSql = sSql & "   AND CodFase = " & Trim(iCodFaseGs)
        End If
        sSql = sSql & " AND idLoc = " & Trim(lCodEqL)
        sSql = sSql & " AND idVis = " & Trim(lCodEqV)
        rs = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking is needed because the matched row is updated in
        ' place.
        rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' There is no check for an existing idCalElvitra, so a re-run overwrites the first matching
        ' fixture again.
        If Not rs.EOF Then
            rs.Fields("idCalElvitra").Value = lIdParElvitra
            rs.Update()
        Else
            WriteLog("No se puede casar el partido: " & Trim(lIdParElvitra) & " CodLocalGs = " & Trim(lCodEqL) & ", CodVisitanteGs = " & Trim(lCodEqV), 1)
            MsgBox("No se puede casar el partido: " & Trim(lIdParElvitra) & " CodLocalGs = " & Trim(lCodEqL) & ", CodVisitanteGs = " & Trim(lCodEqV), 16, "Atencion")
        End If
        rs.Close()

    End Sub
    ''' <summary>
    ''' An unmatched id returns readable text that includes the Elvitra code, never an empty string, so
    ''' callers can display it directly.
    ''' </summary>
    Function GetNombreEquipoGsFromMySQL(ByVal lCodElvitra As Integer) As String
        'Buscar el nombre de equipo Gs que corresponde al código externo Elvitra de la competición en su feed
        Dim rs As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT idEquipo, nbEquipo FROM Equipos "
        sSql = sSql & " WHERE idEquipoElvitra = " & Trim(lCodElvitra)
        sSql = sSql & "   AND (idDeporte = 1 OR idDeporte = 101 or idDeporte = 16)"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)
        If Not rs.EOF Then
            GetNombreEquipoGsFromMySQL = Trim(rs.Fields("nbEquipo").Value)
        Else
            GetNombreEquipoGsFromMySQL = "(No casado Cod Elvitra= " & Trim(lCodElvitra) & ")"
        End If
        rs.Close()
    End Function
    Function GetPartidoSystemID(ByVal lIdElvitra As Integer) As String
        'Buscar el código interno Gs que corresponde al código sistema Elvitra 

        GetPartidoSystemID = "SSTZ"

    End Function
    ''' <summary>
    ''' For every team of the current sport with an Elvitra id, a blank Alias54 is filled from the Elvitra
    ''' Team name and a blank Alias55 from Nombre. Filled aliases are kept.
    ''' </summary>
    Sub CogerNombreInglesEquipos()
        Dim gCom As MySQLDriverCS.MySQLCommand
        Dim dataReader As System.Data.IDataReader
        Dim bdG As DAO.Database
        Dim rs As DAO.Recordset
        Dim bdClass As DaoBase
        Dim sSqlS As String
        Dim blNoHayDatosIngles As Boolean

        gCom = New MySQLDriverCS.MySQLCommand
        bdClass = New DaoBase()
        bdG = bdClass.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\Drasara.mdb")
        sSqlS = "SELECT Alias53, Alias54, Alias55, idEquipoElvitra, Nombre FROM Equipos WHERE idEquipoElvitra > 0 AND idDeporte = " & Trim(CodigoDeporte)
        rs = bdG.OpenRecordset(sSqlS, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While Not rs.EOF
            ' Edit is called once per row, so both alias changes are saved by the single Update at
            ' the end of the loop.
            rs.Edit()
            'buscar ingles primeros con id
            blNoHayDatosIngles = False
            If IsDBNull(rs.Fields("Alias54").Value) Then
                blNoHayDatosIngles = True
            ElseIf Trim(rs.Fields("Alias54").Value) = "" Then
                blNoHayDatosIngles = True
            End If
            If blNoHayDatosIngles Then
                'Hay que buscar el nombre en inglés
                gCom = New MySQLDriverCS.MySQLCommand
                gCom.Connection = DBCon
                gCom.CommandText = "SELECT id, name FROM Team WHERE id = " & Trim(rs.Fields("idEquipoElvitra").Value)
                gCom.CommandType = CommandType.Text
                ' If the query fails, Alias54 stays blank and is tried again on the next run.
                Try
                    ' Execute the query and obtain a data reader. 
                    dataReader = gCom.ExecuteReader()
                    ' If several Team rows are returned, the last name read wins.
                    While dataReader.Read()
                        rs.Fields("Alias54").Value = Trim(dataReader.Item("name"))
                    End While
                    dataReader.Close()
                Catch x As Exception
                End Try

                dataReader = Nothing
                gCom.Dispose()
            End If
            'Siempre buscar el nombre en inglés de medios
            If IsDBNull(rs.Fields("Alias55").Value) Then
                rs.Fields("Alias55").Value = Trim(rs.Fields("Nombre").Value)
            ElseIf Trim(rs.Fields("Alias55").Value) = "" Then
                rs.Fields("Alias55").Value = Trim(rs.Fields("Nombre").Value)
            End If
            rs.Update(1, False)
            rs.MoveNext()
        End While
        rs.Close()
        bdG.Close()
        bdClass = Nothing
    End Sub
End Module

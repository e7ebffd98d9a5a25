' Derives match figures from a DAO match database and writes them back into it, and reads live
' match data from a MySQL connection. The goal and shootout tallies come from JugadasFlow and
' LanzamientosPenalty and are stored per side in Equipos. Move, possession and possession-time
' totals go into Equipos and DatosGenerales. GetStateFromElvitraBase fills the shared
' ElvitraState, ElvitraStateQualifier, ElvitraAttendance and strEquipos kit values, so it must run
' before AdivinaEstado, which reads ElvitraState. Team code 1 is treated as local and any other
' code as visitor wherever the code tallies per side.
Partial Module MdlEventos

    ''' <summary>
    ''' Returns the score as "local-visitor" and stores each side's total in Equipos.NumGolesAFavor
    ''' for CodLV 1 and 2. A side's total adds its own Resultado 57 rows to the other team's
    ''' Resultado 64 rows. For example, two team 1 rows with 57 plus one team 2 row with 64 give iGL
    ''' = 3. If no Equipos row matches a CodLV, nothing is stored for that side, but the returned
    ''' string still includes it.
    ''' </summary>
    Public Function GetResultadosFromJugadasFlow(ByVal bdTmp As DAO.Database) As String
        Dim ReturnedString As String
        Dim iGL, iGV As Short
        Dim Grec As DAO.Recordset
        Dim strSql As String

        'Goles Local
        strSql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 1 AND Resultado = 57"
        ' A DAO dynaset only reports a full RecordCount after MoveLast. The EOF check comes first
        ' because MoveLast on an empty set raises an error.
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.MoveLast(0)
            iGL = Grec.RecordCount
        Else
            iGL = 0
        End If
        Grec.Close()

        'Penaltis convertidos local
        strSql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 2 AND Resultado = 64"
        ' There is no Else here on purpose: an empty result must leave the count from the first
        ' query untouched, not reset it.
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.MoveLast(0)
            iGL = iGL + Grec.RecordCount
        End If
        Grec.Close()
        ' The local total is stored before the visitor total is computed. The two parts share no
        ' values except Grec, so they could be reordered.
        strSql = "SELECT NumGolesAFavor FROM Equipos WHERE CodLV = 1"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            ' DAO requires Edit before assigning fields and Update to commit. Only the first
            ' Equipos row with this CodLV is changed.
            Grec.Edit()
            Grec.Fields("NumGolesAFavor").Value = iGL
            Grec.Update()
        End If
        Grec.Close()

        'Goles visitante
        strSql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 2 AND Resultado = 57"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.MoveLast(0)
            iGV = Grec.RecordCount
        Else
            iGV = 0
        End If
        Grec.Close()

        'penaltis convertidos visitante
        strSql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 1 AND Resultado = 64"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.MoveLast(0)
            iGV = iGV + Grec.RecordCount
        End If
        Grec.Close()

        ' With iGL = 3 and iGV = 1 the result is "3-1".
        ReturnedString = Trim(CStr(iGL)) & "-" & Trim(CStr(iGV))

        strSql = "SELECT NumGolesAFavor FROM Equipos WHERE CodLV = 2"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.Edit()
            Grec.Fields("NumGolesAFavor").Value = iGV
            Grec.Update()
        End If
        Grec.Close()

        Return ReturnedString
    End Function
    ''' <summary>
    ''' Returns the shootout score as "local-visitor" by counting LanzamientosPenalty rows with
    ''' IDResultado = 1 for each CodLV. Each count is stored in Equipos.NumGolesLanzaPenaltys for
    ''' that side, with the same EOF and MoveLast handling as GetResultadosFromJugadasFlow. With
    ''' four such rows for CodLV 1 and three for CodLV 2, it returns "4-3".
    ''' </summary>
    Public Function GetResultadosFromLPenaltis(ByVal bdTmp As DAO.Database) As String
        Dim iGL, iGV As Short
        Dim Grec As DAO.Recordset
        Dim strSql As String

        'Goles Local
        strSql = "SELECT * FROM LanzamientosPenalty WHERE CodLV = 1 AND IDResultado = 1"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.MoveLast(0)
            iGL = Grec.RecordCount
        Else
            iGL = 0
        End If
        Grec.Close()
        strSql = "SELECT NumGolesLanzaPenaltys FROM Equipos WHERE CodLV = 1"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.Edit()
            Grec.Fields("NumGolesLanzaPenaltys").Value = iGL
            Grec.Update()
        End If
        Grec.Close()

        'Goles visitante
        strSql = "SELECT CodLV FROM LanzamientosPenalty WHERE CodLV = 2 AND IDResultado = 1"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.MoveLast(0)
            iGV = Grec.RecordCount
        Else
            iGV = 0
        End If
        Grec.Close()

        strSql = "SELECT NumGolesLanzaPenaltys FROM Equipos WHERE CodLV = 2"
        Grec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not Grec.EOF Then
            Grec.Edit()
            Grec.Fields("NumGolesLanzaPenaltys").Value = iGV
            Grec.Update()
        End If
        Grec.Close()

        Return Trim(CStr(iGL)) & "-" & Trim(CStr(iGV))
    End Function
    ''' <summary>
    ''' Scans every move once and stores, per side, the number of moves and possessions in Equipos,
    ''' and the summed TiempoDuracion in DatosGenerales. Time not held by either side becomes
    ''' TJuegoParado.
    ''' </summary>
    Public Sub ActualizaNJugadasPosesiones(ByVal bdTmp As DAO.Database)
        Dim GRec As DAO.Recordset
        Dim TiempoPosL, TiempoPosV As Short
        Dim NJugL, NJugV As Short
        Dim NPosL, NPosV As Short
        Dim strSql As String
        Dim CodLVold As Short

        TiempoPosL = 0
        TiempoPosV = 0
        NPosL = 0
        NPosV = 0
        NJugL = 0
        NJugV = 0
        CodLVold = 0

        ' The ID order defines which moves are consecutive, and possessions are counted from
        ' changes between consecutive rows. A different order would give different possession
        ' counts.
        strSql = "SELECT TiempoDuracion, CodigoEquipo FROM JugadasFlow ORDER BY ID"
        GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not GRec.EOF
            ' Only code 1 is local. Any other CodigoEquipo value, including Null-free codes other
            ' than 2, is added to the visitor totals.
            If GRec.Fields("CodigoEquipo").Value = 1 Then
                TiempoPosL = TiempoPosL + GRec.Fields("TiempoDuracion").Value
                NJugL = NJugL + 1
                ' CodLVold starts at 0, so the first row always opens a possession. Codes 1,1,2,1
                ' give NJugL = 3, NPosL = 2, NJugV = 1, NPosV = 1.
                If CodLVold <> GRec.Fields("CodigoEquipo").Value Then
                    NPosL = NPosL + 1
                End If
            Else
                TiempoPosV = TiempoPosV + GRec.Fields("TiempoDuracion").Value
                NJugV = NJugV + 1
                If CodLVold <> GRec.Fields("CodigoEquipo").Value Then
                    NPosV = NPosV + 1
                End If
            End If
            ' This must run after both branches so that the next row is compared with the code of
            ' the row just processed.
            CodLVold = GRec.Fields("CodigoEquipo").Value
            GRec.MoveNext()
        Loop
        GRec.Close()


        'Obtangio información del local
        strSql = "SELECT NumJugadas, NumPosesiones FROM Equipos WHERE CodLV = 1"
        GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not GRec.EOF Then
            GRec.Edit()
            GRec.Fields("NumJugadas").Value = NJugL
            GRec.Fields("NumPosesiones").Value = NPosL
            GRec.Update()
        End If
        GRec.Close()

        'Obtangio información del visitante
        strSql = "SELECT NumJugadas, NumPosesiones FROM Equipos WHERE CodLV = 2"
        GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not GRec.EOF Then
            GRec.Edit()
            GRec.Fields("NumJugadas").Value = NJugV
            GRec.Fields("NumPosesiones").Value = NPosV
            GRec.Update()
        End If
        GRec.Close()

        strSql = "SELECT DuracionPartido, TPosesionLocal, TPosesionVisitante, TJuegoParado FROM DatosGenerales"
        GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not GRec.EOF Then
            GRec.Edit()
            GRec.Fields("TPosesionLocal").Value = TiempoPosL
            GRec.Fields("TPosesionVisitante").Value = TiempoPosV
            ' Stopped time is whatever the match duration leaves over. For example, 5400 - 2500 -
            ' 2300 = 600. Only the first DatosGenerales row is updated.
            GRec.Fields("TJuegoParado").Value = GRec.Fields("DuracionPartido").Value - TiempoPosL - TiempoPosV
            GRec.Update()
        End If
        GRec.Close()

    End Sub

#Region "Extracción de datos"

    'Extracción de la posición según el algoritmo de sistemas de Elvitra
    Public Function GetGSPosicion(ByVal bdTmp As DAO.Database, ByVal idSisElvitra As Short, ByVal idPosElvitra As Short) As Short
        Dim GRec As DAO.Recordset
        Dim strSql As String

        ' Maps an Elvitra system and position pair to PSis. With no mapping the result is 0; with
        ' several matches the first row wins.
        strSql = "SELECT PSis FROM SistemasPosiciones WHERE IDSistemaElvitra = " & Trim(CStr(idSisElvitra)) & " AND PSisElvitra = " & Trim(CStr(idPosElvitra))
        GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not GRec.EOF Then
            GetGSPosicion = GRec.Fields("PSis").Value
        Else
            GetGSPosicion = 0
        End If
        GRec.Close()

    End Function

    ''' <summary>
    ''' Reconciles ElvitraState with the state code iCodEstado read from F24. The return type is not
    ''' declared, so the value comes back as Object.
    ''' </summary>
    Public Function AdivinaEstado(ByVal FicheroLog As String, ByVal iCodEstado As Short)
        ' This default is the result for any ElvitraState with no Case below, such as 0, 2, 3 or
        ' anything above 14.
        AdivinaEstado = ElvitraState

        'Segun la tabla Optado de pruebas, 
        '0, antes de empezar
        '1, primera mitas
        '2, descanso
        '3, segunda mitad
        '4, descanso entre partes de la primera mitad de la prórroga
        '5, tiempo reglamentario, prórroga
        '6, primera mitad de la prórroga
        '7, descanso
        '8, segunda mitad de la prórroga
        '9, tiempo de prórroga
        '10, resultado tras la tanda de penaltys
        'Acordamos en la reunión que codigoEstadoOptado comenzara por 0

        Select Case ElvitraState
            ' -1 is what GetStateFromElvitraBase sets when the read fails or the connection is
            ' closed, so the F24 code is taken as it stands.
            Case -1
                AdivinaEstado = iCodEstado
            ' Unlike the cases below, a disagreeing F24 code here is logged and counted but never
            ' replaces the result, which stays 0.
            Case 1
                AdivinaEstado = 0
                If iCodEstado <> 0 Then
                    WriteLog("Error, State incoherent: ElvitraBase State = 1, prematch, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                    NErrores = NErrores + 1
                End If
            ' This case and the ones below follow one pattern. Each ElvitraState gives a fixed code.
            ' F24 codes listed as behind it only log a warning at level 2, and the Elvitra-derived
            ' code stands. F24 codes listed as agreeing pass silently. Any other F24 code is
            ' logged as an error, counted in NErrores, and replaces the Elvitra value.
            Case 4
                ' ElvitraState 4 with F24 0 returns 1 plus a warning. F24 1 returns 1 silently.
                ' F24 3 returns 3, logs an error and adds one to NErrores.
                AdivinaEstado = 1
                Select Case iCodEstado
                    Case 0
                        WriteLog("Warning, State incoherent: ElvitraBase State = 4, First half, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 1
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 4, First half, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 5
                ' ElvitraState 5 gives 2. An F24 code of 1 or 2 agrees, 0 only warns, and 6 would
                ' be returned as 6 with an error.
                AdivinaEstado = 2
                Select Case iCodEstado
                    Case 0
                        WriteLog("Warning, State incoherent: ElvitraBase State = 5, Half time, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 1, 2
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 5, First half, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 6
                AdivinaEstado = 3
                Select Case iCodEstado
                    Case 0, 1, 2
                        WriteLog("Warning, State incoherent: ElvitraBase State = 6, First half, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 3
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 6, second half, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 7
                ' ElvitraState 7 also maps to 2, as 5 and 9 do, but here F24 codes 2 and 3 both
                ' count as agreeing.
                AdivinaEstado = 2
                Select Case iCodEstado
                    Case 0, 1
                        WriteLog("Warning, State incoherent: ElvitraBase State = 7, First half, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 2, 3
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 7, second half, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 8
                AdivinaEstado = 4
                Select Case iCodEstado
                    Case 0, 1, 2, 3
                        WriteLog("Warning, State incoherent: ElvitraBase State = 8, First half extra time, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 4
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 8, second half, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 9
                ' The agreeing set {2, 4} and the warning set {0, 1, 3} are not contiguous ranges.
                ' F24 5 is outside both, so it replaces the result and is counted as an error.
                AdivinaEstado = 2
                Select Case iCodEstado
                    Case 0, 1, 3
                        WriteLog("Warning, State incoherent: ElvitraBase State = 9, half extra time, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 2, 4
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 9,  half time, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 10
                AdivinaEstado = 5
                Select Case iCodEstado
                    Case 0, 1, 2, 3, 4
                        WriteLog("Warning, State incoherent: ElvitraBase State = 10, second half extra time, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 5
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 10,  second half time, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 11
                ' ElvitraState 11 gives 7. F24 3, 5 or 7 passes silently, 0, 1, 2 or 4 warns, and
                ' 6 returns 6 with an error.
                AdivinaEstado = 7
                Select Case iCodEstado
                    Case 0, 1, 2, 4
                        WriteLog("Warning, State incoherent: ElvitraBase State = 11, second half extra time, match state in F24 = " & Trim(CStr(iCodEstado)), 2)
                    Case 3, 5, 7
                    Case Else
                        AdivinaEstado = iCodEstado
                        WriteLog("Error, State incoherent: ElvitraBase State = 11,  second half time, match state in F24 = " & Trim(CStr(iCodEstado)), 1)
                        NErrores = NErrores + 1
                End Select
            Case 12
                ' States 12 to 14 assign a fixed code without looking at iCodEstado, so nothing is
                ' logged or counted for them.
                AdivinaEstado = 6
            Case 13
                AdivinaEstado = 7
            Case 14
                AdivinaEstado = 8
        End Select
    End Function
    ''' <summary>
    ''' Reads state, qualifier, attendance and both kit types for one Game row, writing them into
    ''' the shared Elvitra values and strEquipos(0) and (1). It returns 0 after a row is read and 1
    ''' on error or a closed connection. When no Game row matches, the loop never runs, the Short
    ''' return keeps its default of 0, and the shared values keep whatever they held before.
    ''' </summary>
    Public Function GetStateFromElvitraBase(ByVal idElvitraMatch As Integer, ByVal FicheroLog As String) As Short
        Dim GComando As New MySQLDriverCS.MySQLCommand
        Dim GComando1 As MySQLDriverCS.MySQLCommand
        Dim GRecVar As IDataReader = Nothing
        Dim GRecVar1 As IDataReader = Nothing
        Dim strSql As String

        ' La obtención de datos se realiza en bases de datos separadas. Por tanto, a efectos de no tener que 
        ' cambiar las bases de datos continuamente, se realiza mediante dos datasets diferentes.

        'INICIO DE LA CONEXION
        If bBaseElvitraAbierta Then
            With GComando
                .Connection = DBCon
                ' idElvitraMatch is an Integer, so the text joined into the query can only be a
                ' number.
                .CommandText = "SELECT home_team, away_team, game_state_id, game_state_qual_id, attendance, home_teamkit_id, away_teamkit_id FROM Game WHERE id = " & Trim(CStr(idElvitraMatch))
                .CommandType = CommandType.Text
                Try
                    GRecVar = .ExecuteReader()
                    ' Each row read overwrites the shared values. If several rows came back, the
                    ' last one would win.
                    Do While GRecVar.Read()
                        ElvitraState = GRecVar("game_state_id")
                        strSql = "Info.: game_state_id = " & Trim(CStr(ElvitraState))
                        ElvitraStateQualifier = GRecVar("game_state_qual_id")
                        strSql = strSql & ", game_state_qual_id = " & Trim(CStr(ElvitraStateQualifier))
                        ElvitraAttendance = GRecVar("attendance")
                        strSql = strSql & ", attendance = " & Trim(CStr(ElvitraAttendance))

                        ' The kit lookup runs as a second command on the same DBCon while the
                        ' outer reader is still open. Its reader is closed before the outer loop
                        ' continues.
                        GComando1 = New MySQLDriverCS.MySQLCommand
                        GComando1.Connection = DBCon
                        If Not IsDBNull(GRecVar("home_teamkit_id")) Then
                            strSql = strSql & ", home_teamkit_id =" & Trim(GRecVar("home_teamkit_id"))
                            ' The kit must match both its own id and the home team's id. A kit id
                            ' that belongs to another team finds no row.
                            GComando1.CommandText = "SELECT kittype_id FROM TeamKit WHERE id = " & Trim(CStr(GRecVar("home_teamkit_id"))) & " AND team_id = " & Trim(CStr(GRecVar("home_team")))
                            GComando1.CommandType = CommandType.Text
                            GRecVar1 = GComando1.ExecuteReader()
                            ' If TeamKit has no matching row, this loop does nothing, and
                            ' strEquipos(0).kit keeps its earlier value rather than 1.
                            Do While GRecVar1.Read()
                                If Not IsDBNull(GRecVar1("kittype_id")) Then
                                    strEquipos(0).kit = GRecVar1("kittype_id")
                                    strSql = strSql & ", home:kittype_id = " & Trim(CStr(strEquipos(0).kit))
                                Else
                                    ' A Null kittype_id falls back to kit 1, the same default used
                                    ' when the Game row has no kit id at all.
                                    strEquipos(0).kit = 1
                                    strSql = strSql & ", home: kittype_id = Null"
                                End If
                            Loop
                            ' Setting both to Nothing lets the Catch block tell whether an inner
                            ' reader is still open.
                            GRecVar1.Close()
                            GRecVar1 = Nothing
                            GComando1 = Nothing
                        Else
                            strEquipos(0).kit = 1
                            strSql = strSql & ", home_teamkit_id = Null"
                        End If
                        ' The away side repeats the home lookup with away_team and
                        ' away_teamkit_id, and stores the result in strEquipos(1).
                        If Not IsDBNull(GRecVar("away_teamkit_id")) Then
                            strSql = strSql & ", away_teamkit_id =" & Trim(GRecVar("away_teamkit_id"))
                            GComando1 = New MySQLDriverCS.MySQLCommand
                            GComando1.Connection = DBCon
                            GComando1.CommandText = "SELECT kittype_id FROM TeamKit WHERE id = " & Trim(CStr(GRecVar("away_teamkit_id"))) & " AND team_id = " & Trim(CStr(GRecVar("away_team")))
                            GComando1.CommandType = CommandType.Text
                            GRecVar1 = GComando1.ExecuteReader()
                            Do While GRecVar1.Read()
                                If Not IsDBNull(GRecVar1("kittype_id")) Then
                                    strEquipos(1).kit = GRecVar1("kittype_id")
                                    strSql = strSql & ",away:kittype_id = " & Trim(CStr(strEquipos(1).kit))
                                Else
                                    strEquipos(1).kit = 1
                                    strSql = strSql & ", away:kittype_id = Null"
                                End If
                            Loop
                            GRecVar1.Close()
                            GRecVar1 = Nothing
                            GComando1 = Nothing
                        Else
                            strEquipos(1).kit = 1
                            strSql = strSql & ", away_teamkit_id = Null"
                        End If

                        ' strSql is used here only to build this level 2 log line, for example
                        ' "Info.: game_state_id = 4, game_state_qual_id = 1, attendance = 0, ...".
                        WriteLog(strSql, 2)
                        GetStateFromElvitraBase = 0
                    Loop
                    GRecVar.Close()
                    GRecVar = Nothing

                Catch ex As Exception
                    ' Either reader may be open when the failure happens. GRecVar1 is Nothing
                    ' outside an active kit lookup, so only a reader that is still open gets
                    ' closed.
                    If GRecVar1 IsNot Nothing Then GRecVar1.Close()
                    If GRecVar IsNot Nothing Then GRecVar.Close()
                    ' These are the same defaults as the closed-connection branch. A state of -1
                    ' makes AdivinaEstado take the F24 code as it stands.
                    ElvitraState = -1
                    ElvitraStateQualifier = -1
                    strEquipos(0).kit = 1
                    strEquipos(1).kit = 1
                    ElvitraAttendance = 0
                    WriteLog("Error reading: game_state_id, game_state_qual_id, attendance, home_teamkit_id, away_teamkit_id FROM Game WHERE id = " & Trim(CStr(idElvitraMatch)) & ". Err: " & ex.ToString, 1)
                    GetStateFromElvitraBase = 1
                    ' This marks the Elvitra connection as unusable. Later calls go straight to the
                    ' Else branch for as long as this flag stays False.
                    bBaseElvitraAbierta = False
                End Try

            End With
        Else
            WriteLog("Error the connection with the Elvitra database is not open. All values got defual values, kit Id's, attendace and state", 1)
            strEquipos(0).kit = 1
            strEquipos(1).kit = 1
            ElvitraAttendance = 0
            ElvitraState = -1
            ElvitraStateQualifier = -1
            GetStateFromElvitraBase = 1
        End If

    End Function

#End Region

#Region "Borrado de jugadas"

    ''' <summary>
    ''' Deletes a move and every Acciones row with its IDJugada, and returns True when the deletion
    ''' steps raise no exception. A move whose Resultado is 57 or 64 is refused and returns False.
    ''' </summary>
    Public Function BorrarJugada(ByVal bdTmp As DAO.Database, ByVal idJugada As Integer) As Boolean
        Dim strSql As String
        Dim GRec As DAO.Recordset

        strSql = "SELECT Resultado FROM JugadasFlow WHERE ID = " & Trim(CStr(idJugada))
        GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        'Se elimina una jugada que acaba en gol
        If Not GRec.EOF Then
            ' These are the rows that GetResultadosFromJugadasFlow counts. Deleting one would
            ' change the stored score, so such moves are rejected before anything is removed.
            If GRec.Fields("Resultado").Value = 57 Or GRec.Fields("Resultado").Value = 64 Then 'Goles
                WriteLogPartido("Error, BorrarJugada, It is not possiible to delete the move (ID = " & Trim(CStr(idJugada)) & ") beacuse it ends in goal (Resultado = " & Trim(GRec.Fields("Resultado").Value) & ")", 1)
                BorrarJugada = False
                GRec.Close()
                Exit Function
            End If
        End If
        GRec.Close()

        Try
            ' The child Acciones rows are removed first, then the JugadasFlow row.
            strSql = "SELECT * FROM Acciones WHERE IDJugada = " & Trim(CStr(idJugada))
            GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not GRec.EOF
                ' After a DAO Delete there is no current record, so MoveNext is what moves the
                ' loop on to the next row.
                GRec.Delete()
                GRec.MoveNext()
            Loop
            GRec.Close()
            strSql = "SELECT * FROM JugadasFlow WHERE ID = " & Trim(CStr(idJugada))
            GRec = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' An ID with no JugadasFlow row still returns True once any Acciones rows for it are
            ' gone.
            If Not GRec.EOF Then
                GRec.Delete()
            End If
            GRec.Close()

            BorrarJugada = True
        Catch ex As Exception
            WriteLogPartido("Error, BorrarJugada, Des: " & ex.ToString, 1)
            BorrarJugada = False
        End Try
    End Function

#End Region

#Region "Obtención de estadísticas"

    ''' <summary>
    ''' Counts the moves whose CodigoEquipo equals iCodLV. The aggregate result is converted into a
    ''' Short.
    ''' </summary>
    Public Function GetNumeroJugadas(ByVal bdPar As DAO.Database, ByVal iCodLV As Short) As Short
        Dim GRec As DAO.Recordset
        Dim strSql As String
        strSql = "SELECT Count(*) FROM JugadasFlow WHERE CodigoEquipo = " & Trim(CStr(iCodLV))
        GRec = bdPar.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not GRec.EOF Then
            ' An aggregate Count(*) query yields one row. The EOF and Null checks turn any empty
            ' or Null result into 0.
            If Not IsDBNull(GRec.Fields(0).Value) Then
                GetNumeroJugadas = GRec.Fields(0).Value
            Else
                GetNumeroJugadas = 0
            End If
        Else
            GetNumeroJugadas = 0
        End If
        GRec.Close()

    End Function

    ''' <summary>
    ''' Returns the local possession count and passes the visitor count back through iPosV. A
    ''' possession starts at each change of CodigoEquipo between consecutive rows, and any code
    ''' other than 1 is counted as visitor.
    ''' </summary>
    Public Function GetNumeroPosesiones(ByVal bdPar As DAO.Database, ByRef iPosV As Short) As Short
        Dim GRec As DAO.Recordset
        Dim strSql As String
        Dim iPosL As Short = 0
        Dim iPos As Short = 0
        Dim iCodOldP As Short = 0


        ' Rows are ordered by match time here, not by ID as in ActualizaNJugadasPosesiones. The
        ' two can give different possession counts when ID order and time order differ.
        strSql = "SELECT CodigoEquipo FROM JugadasFlow ORDER BY Parte, Minuto, Segundo"
        GRec = bdPar.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not GRec.EOF
            ' iCodOldP starts at 0, so the first row always counts. Codes 1,1,2,2,1 give 2 local
            ' possessions and 1 visitor possession.
            If iCodOldP <> GRec.Fields("CodigoEquipo").Value Then
                If GRec.Fields("CodigoEquipo").Value = 1 Then
                    iPosL = iPosL + 1
                Else
                    iPos = iPos + 1
                End If
                iCodOldP = GRec.Fields("CodigoEquipo").Value
            End If
            GRec.MoveNext()
        Loop
        GRec.Close()

        ' The visitor count is only assigned through the ByRef parameter after the scan. A
        ' caller's iPosV is overwritten even when there are no rows, in which case it becomes 0.
        iPosV = iPos
        GetNumeroPosesiones = iPosL

    End Function

#End Region


End Module

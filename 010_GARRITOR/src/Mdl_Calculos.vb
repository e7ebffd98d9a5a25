''' <summary>
''' Builds a standings table in the shared DataSet DsClasificacion from match rows read over the
''' global ADO connection bdMySQL, steered throughout by the shared structures strCompe, strClf and
''' Datos_Param. BuscarFaseJornada first fixes the phase and last matchday in strClf.
''' GetEquiposFromCalendario then fills one row per team, and Clf_CalculosGenerales accumulates
''' games, points and goals into those rows. Ties are split by ClasificacionGolAverage or its
''' Selecciones variant, which copy each tied block into a depth-numbered ClasificacionTmp table,
''' recompute head-to-head figures in DeshacerEmpate, rank the block and write the positions back,
''' recursing while ties remain. The remaining functions are lookups that build SQL text or
''' comma-separated id lists for the others.
''' </summary>
Module Mdl_Calculos

    ''' <summary>
    ''' Fills strClf.iCodFase and strClf.iJorFin for the current competition and returns 0 when a
    ''' standings run can go ahead, or 100 when it cannot: the chosen phase has a type other than 3,
    ''' or Datos_Param.iJorIni lies after the last matchday found. Values given in Datos_Param win
    ''' over the database, and a zero there means look them up. Davis Cup competitions read
    ''' CalendarioDavis and every other type reads Calendario, with the same logic on both sides.
    ''' </summary>
    Function BuscarFaseJornada() As Integer

        BuscarFaseJornada = 0
        Dim rsAux As ADODB.Recordset
        Dim sSql As String

        Select Case strCompe.idTipoCompe
            Case TIPO_COPADAVIS
                'Buscar Fase
                If Datos_Param.iCodFase = 0 Then

                    ' With no phase requested, takes the lowest CodFase that has matches in the
                    ' accepted states. IFNULL makes an empty match set give 0 rather than NULL, so
                    ' the aggregate row carries a number either way and phase 0 means nothing was
                    ' found.
                    sSql = "SELECT ifnull(MIN(CodFase), 0) as CodFase FROM CalendarioDavis"
                    sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    ' With iClfFin = 1 only matches in state 7 count; otherwise any state from 1
                    ' to 7 counts, so state 0 matches never select a phase. The same pair of state
                    ' filters recurs in nearly every match query of this module and must be kept
                    ' in step.
                    If Datos_Param.iClfFin = 1 Then
                        sSql = sSql & " AND idEstado = 7"
                    Else
                        sSql = sSql & " AND idEstado > 0"
                        sSql = sSql & " AND idEstado <= 7"
                    End If

                    rsAux = New ADODB.Recordset
                    rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' An aggregate query without GROUP BY returns one row even when nothing
                    ' matches, so the EOF branch is only a fallback.
                    If rsAux.EOF = False Then
                        strClf.iCodFase = rsAux.Fields("CodFase").Value
                    Else
                        strClf.iCodFase = 0
                    End If
                    rsAux.Close()
                    rsAux = Nothing
                Else
                    ' A phase given in Datos_Param is taken as it is, without checking that any
                    ' match exists for it.
                    strClf.iCodFase = Datos_Param.iCodFase
                End If

                'Framework
                If strClf.iCodFase <> 0 Then
                    ' GetTipoFase also loads strClf.TipoFase and strClf.nJornadas as a side
                    ' effect, which CheckIfSegundaVuelta and CheckIfUltimaJornada rely on later.
                    ' Phase 0 skips this check, so an empty calendar falls through to the matchday
                    ' search instead of returning 100 here.
                    If GetTipoFase(strCompe.idCompe, strClf.iCodFase) <> 3 Then
                        BuscarFaseJornada = 100
                        Exit Function
                    End If
                End If

                'Buscar Jornada
                If Datos_Param.iJorFin = 0 Then
                    ' Last matchday is the highest Jornada of the chosen phase among matches in
                    ' the accepted states. Example: phase 2 with jornadas 1 to 12 in state 7 and
                    ' 13 to 15 still in state 0 gives 12 in both modes, since state 0 is excluded
                    ' either way.
                    sSql = "SELECT ifnull(MAX(Jornada), 0) as Jor FROM CalendarioDavis"
                    sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)

                    If Datos_Param.iClfFin = 1 Then
                        sSql = sSql & " AND idEstado = 7"
                    Else
                        sSql = sSql & " AND idEstado > 0"
                        sSql = sSql & " AND idEstado <= 7"
                    End If

                    rsAux = New ADODB.Recordset
                    rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rsAux.EOF = False Then
                        strClf.iJorFin = rsAux.Fields("Jor").Value
                    Else
                        strClf.iJorFin = 0
                    End If
                    rsAux.Close()
                    rsAux = Nothing
                Else
                    ' A last matchday given in Datos_Param is used as it is; only the iJorIni
                    ' comparison at the end of the function checks it.
                    strClf.iJorFin = Datos_Param.iJorFin
                End If

            ' Mirror of the Davis Cup branch against the Calendario table; a change to one branch
            ' has to be copied to the other or the two competition kinds will resolve phases
            ' differently.
            Case Else
                'Buscar Fase
                If Datos_Param.iCodFase = 0 Then
                    sSql = "SELECT ifnull(MIN(CodFase), 0) as CodFase FROM Calendario"
                    sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)

                    If Datos_Param.iClfFin = 1 Then
                        sSql = sSql & " AND idEstado = 7"
                    Else
                        sSql = sSql & " AND idEstado > 0"
                        sSql = sSql & " AND idEstado <= 7"
                    End If

                    rsAux = New ADODB.Recordset
                    rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rsAux.EOF = False Then
                        strClf.iCodFase = rsAux.Fields("CodFase").Value
                    Else
                        strClf.iCodFase = 0
                    End If
                    rsAux.Close()
                    rsAux = Nothing
                Else
                    strClf.iCodFase = Datos_Param.iCodFase
                End If

                'Framework
                If strClf.iCodFase <> 0 Then
                    If GetTipoFase(strCompe.idCompe, strClf.iCodFase) <> 3 Then
                        BuscarFaseJornada = 100
                        Exit Function
                    End If
                End If

                'Buscar Jornada
                If Datos_Param.iJorFin = 0 Then
                    sSql = "SELECT ifnull(MAX(Jornada), 0) as Jor FROM Calendario"
                    sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)

                    If Datos_Param.iClfFin = 1 Then
                        sSql = sSql & " AND idEstado = 7"
                    Else
                        sSql = sSql & " AND idEstado > 0"
                        sSql = sSql & " AND idEstado <= 7"
                    End If

                    rsAux = New ADODB.Recordset
                    rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rsAux.EOF = False Then
                        strClf.iJorFin = rsAux.Fields("Jor").Value
                    Else
                        strClf.iJorFin = 0
                    End If
                    rsAux.Close()
                    rsAux = Nothing
                Else
                    strClf.iJorFin = Datos_Param.iJorFin
                End If

        End Select

        ' Final guard: a requested first matchday beyond the last one found leaves nothing to
        ' rank. Example: iJorIni 10 with iJorFin resolved to 8 returns 100, while iJorIni 8
        ' passes. With no matches at all iJorFin is 0, so any positive iJorIni fails here.
        If Datos_Param.iJorIni > strClf.iJorFin Then
            BuscarFaseJornada = 100
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Reads the phase type (TFases) and matchday count (NJornadas) from CompeticionesFases, stores
    ''' both in strClf and returns the type. A missing row or any database error clears both fields
    ''' with Nothing and returns 0, so callers cannot tell a missing phase from a failed read.
    ''' </summary>
    Function GetTipoFase(idCompe As Integer, iCodFase As Short) As Short

        Dim rsAux As ADODB.Recordset
        Dim sSql As String

        Try

            GetTipoFase = 0

            'Leer datos de la fase
            sSql = "SELECT TFases, NJornadas FROM CompeticionesFases"
            sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
            sSql = sSql & " AND CodFase =" & Trim(iCodFase)

            rsAux = New ADODB.Recordset
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rsAux.EOF = False Then
                strClf.TipoFase = rsAux.Fields("TFases").Value
                strClf.nJornadas = rsAux.Fields("NJornadas").Value
                GetTipoFase = strClf.TipoFase
            Else
                strClf.TipoFase = Nothing
                strClf.nJornadas = Nothing
                GetTipoFase = 0
            End If
            rsAux.Close()
            rsAux = Nothing
        Catch ex As Exception
            strClf.TipoFase = Nothing
            strClf.nJornadas = Nothing
            GetTipoFase = 0
        End Try

    End Function

    ''' <summary>
    ''' Clears the DataTable szTabla in DsClasificacion and adds one row per distinct team found in
    ''' the calendar for the current phase, stamping each with idCompe, CodFase, the last matchday
    ''' strClf.iJorFin and the group. Returns 0, or -1000 after logging when the query or the table
    ''' work throws. It reads strClf.iCodFase and strClf.iJorFin, so BuscarFaseJornada has to run
    ''' first.
    ''' </summary>
    Function GetEquiposFromCalendario(szTabla As String) As Integer


        Dim iFase As Short
        Dim rsAux As ADODB.Recordset
        Dim oRowData As DataRow
        Dim sSql As String
        Dim sWhere As String
        Dim DtAux As DataTable

        GetEquiposFromCalendario = 0
        DtAux = DsClasificacion.Tables(szTabla)
        'inicializaciones
        If strCompe.idTipoCompe = TIPO_ELIMINATORIAS Then
            'buscar fase 
            If strClf.iCodFase = 0 Then
                ' Elimination competitions with no phase chosen fall back to GetFaseMasAlta; every
                ' other case uses the phase already in strClf, even when that is 0, which then
                ' matches no calendar rows.
                iFase = GetFaseMasAlta()
            Else
                iFase = strClf.iCodFase
            End If
        Else
            iFase = strClf.iCodFase
        End If

        Try

            sWhere = "WHERE idCompe = " & Trim(strCompe.idCompe)

            Select Case strCompe.idTipoCompe

                Case TIPO_NBA

                    ' NBA rows take the group from the Equipos table rather than from the match.
                    ' UNION drops duplicate (team, group, 0) triples, so a team that both hosts
                    ' and visits yields one row.
                    sSql = "SELECT DISTINCT CAL.idLoc as idEq, EQ.Grupo as Gr, 0 as idDobles " _
                                    & " FROM Calendario CAL, Equipos EQ" _
                                    & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                    & " AND idLoc > 0" _
                                    & " AND CodFase = " & Trim(iFase) _
                                    & " AND EQ.idEquipo = CAL.idLoc" _
                                    & " UNION " _
                                    & "SELECT DISTINCT CAL.idVis as idEq, EQ.Grupo as Gr, 0 as idDobles " _
                                    & " FROM Calendario CAL, Equipos EQ" _
                                    & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                    & " AND idVis > 0" _
                                    & " AND CodFase = " & Trim(iFase) _
                                    & " AND EQ.idEquipo = CAL.idVis"

                Case Else

                    Select Case strCompe.idDeporte

                        Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX
                            ' Tennis reads the group from Calendario and carries
                            ' idEquipoLoc/idEquipoVis as idDobles; a nonzero value replaces the
                            ' player id as the row's idEquipo further down. Because UNION compares
                            ' all three columns, the same player appearing with different idDobles
                            ' values yields separate rows.
                            sSql = "" _
                                                & "SELECT DISTINCT idLoc as idEq, Grupo as Gr, idEquipoLoc as idDobles" _
                                                & " FROM Calendario" _
                                                & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                                & " AND idLoc > 0" _
                                                & " AND CodFase = " & Trim(iFase) _
                                                & " UNION " _
                                                & "SELECT DISTINCT idVis as idEq, Grupo as Gr, idEquipoVis as idDobles" _
                                                & " FROM Calendario" _
                                                & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                                & " AND idVis > 0" _
                                                & " AND CodFase = " & Trim(iFase)

                        Case Else

                            Select Case strClf.iTipoClf

                                ' Type 20 lists home sides only, so a team that never hosted in
                                ' this phase gets no row and is left out of the standings.
                                Case 20

                                    sSql = "" _
                                                & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles " _
                                                & " FROM Calendario CAL, Equipos EQ" _
                                                & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                                & " AND idLoc > 0" _
                                                & " AND CodFase = " & Trim(iFase) _
                                                & " AND EQ.idEquipo = CAL.idLoc"

                                Case Else

                                    ' Default: home and away sides joined to Equipos, so ids with
                                    ' no Equipos row are left out. The group comes from the match,
                                    ' so a team listed under two groups within the phase yields
                                    ' two rows.
                                    sSql = "" _
                                                & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles " _
                                                & " FROM Calendario CAL, Equipos EQ" _
                                                & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                                & " AND idLoc > 0" _
                                                & " AND CodFase = " & Trim(iFase) _
                                                & " AND EQ.idEquipo = CAL.idLoc" _
                                                & " UNION " _
                                                & "SELECT DISTINCT CAL.idVis as idEq, CAL.Grupo as Gr, 0 as idDobles " _
                                                & " FROM Calendario CAL, Equipos EQ" _
                                                & " WHERE idCompe =" & Trim(strCompe.idCompe) _
                                                & " AND idVis > 0" _
                                                & " AND CodFase = " & Trim(iFase) _
                                                & " AND EQ.idEquipo = CAL.idVis"

                            End Select

                    End Select

            End Select

            rsAux = New ADODB.Recordset
            ' Every branch above leaves sSql set, so one Open serves all cases.
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            'Cargar datos en la tabla cDatos de la copmpeticion
            DtAux = DsClasificacion.Tables(szTabla)

            ' Cleared only after the query is open, so a failing query leaves the previous
            ' contents of the table in place.
            DtAux.Clear()

            Do While Not rsAux.EOF

                oRowData = DtAux.NewRow
                ' InicializarRow seeds the new row's columns before the identity fields are set;
                ' the += accumulations in Clf_CalculosGenerales start from those seeded values.
                Call InicializarRow(oRowData)

                oRowData("idCompe") = strCompe.idCompe

                ' idDobles 0 marks an ordinary team row. The team name lookup runs only in debug
                ' mode (idDebug = 1) and costs one extra query per row.
                If rsAux.Fields("idDobles").Value = 0 Then
                    oRowData("idEquipo") = rsAux.Fields("idEq").Value
                    If Datos_Param.idDebug = 1 Then
                        oRowData("nbEquipo") = GetNbEquipo(rsAux.Fields("idEq").Value)

                    End If
                Else
                    If Datos_Param.idDebug = 1 Then
                        oRowData("nbEquipo") = ""
                    End If
                    oRowData("idEquipo") = rsAux.Fields("idDobles").Value
                End If

                ' Every row gets the phase and matchday chosen for this run, whatever query
                ' produced it.
                oRowData("CodFase") = iFase

                oRowData("Jornada") = strClf.iJorFin

                ' A NULL group becomes an empty string, so the Grupo = '...' filters built in
                ' GetSentenciaSqlDeEmpate still group these rows together.
                If IsDBNull(rsAux.Fields("Gr").Value) = False Then
                    oRowData("Grupo") = Trim(rsAux.Fields("Gr").Value)
                Else
                    oRowData("Grupo") = ""
                End If


                DtAux.Rows.Add(oRowData)

                rsAux.MoveNext()
            Loop

            rsAux.Close()
            rsAux = Nothing

        Catch ex As Exception
            ' -1000 signals failure; rows added before the error stay in the table.
            GetEquiposFromCalendario = -1000
            Call WriteLog(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' For every row of szTabla belonging to the current competition, adds played, won, drawn and
    ''' lost counts, points and goals from the calendar, flags pending matches and applies
    ''' sanctions. The phase and matchday range are read from strClf (iCodFase, iJorIni, iJorFin),
    ''' which must be set before the call. Returns 0, or -10000 when a step throws, leaving rows
    ''' processed so far updated and the rest as they were.
    ''' </summary>
    Function Clf_CalculosGenerales(szTabla As String, iCodFase As Short, iJorInicial As Short, iJorFinal As Short) As Integer


        Dim NPJ As Long
        Dim NGF As Long
        Dim NGC As Long

        Dim LV As String
        Dim sQuery As String
        Dim sAux As String
        Dim sSql As String
        Dim rsAux As ADODB.Recordset
        Dim DtAux As DataTable
        Dim iPuntosSancion As Integer

        Dim aRows() As DataRow
        Dim szSqlFilter As String
        Dim szSqlOrder As String
        Dim idx As Integer
        Dim idxx As Integer

        Dim TbCalendario As String

        Dim szColLocCalendario As String
        Dim szColVisCalendario As String

        ' Davis Cup reads CalendarioDavis. Tennis in division 2 matches teams through
        ' idEquipoLoc/idEquipoVis instead of the player columns, so rows ranked there must carry
        ' ids of that column's kind.
        Select Case strCompe.idTipoCompe
            Case TIPO_COPADAVIS
                TbCalendario = "CalendarioDavis"
                szColLocCalendario = "idLoc"
                szColVisCalendario = "idVis"
            Case Else
                TbCalendario = "Calendario"
                Select Case strCompe.idDeporte
                    Case DEP_TENIS_FEM, DEP_TENIS_MIX, DEP_TENIS_MAS
                        If strCompe.Division = 2 Then
                            szColLocCalendario = "idEquipoLoc"
                            szColVisCalendario = "idEquipoVis"
                        Else
                            szColLocCalendario = "idLoc"
                            szColVisCalendario = "idVis"
                        End If
                    Case Else
                        szColLocCalendario = "idLoc"
                        szColVisCalendario = "idVis"
                End Select
        End Select

        Clf_CalculosGenerales = 0


        Try

            ' Only rows of the current competition are updated; rows of other competitions held in
            ' the same table are left alone.
            szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)

            aRows = DsClasificacion.Tables(szTabla).Select(szSqlFilter)

            ' UBound of an empty Select result is -1, so a table with no rows for the competition
            ' skips the loop and returns 0.
            For idx = 0 To UBound(aRows)

                ' One UNION ALL of six aggregate SELECTs, each tagged in LV: PL/PV home/away
                ' losses, GL/GV home/away wins, EL/EV home/away draws. No part has GROUP BY, so
                ' each returns exactly one row, with count 0 and IFNULL sums 0 when nothing
                ' matches. Away parts swap ResLoc and ResVis so NGF is the team's own score.
                sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & TbCalendario
                sSql = sSql _
                                    & " WHERE idCompe = " & Trim(strCompe.idCompe)

                ' The team id goes straight into the SQL text; szColLocCalendario picks the column
                ' that holds that kind of id.
                sSql = sSql & " AND " & szColLocCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                ' PL needs ResLoc < ResVis with the team at home and PV needs ResLoc > ResVis with
                ' the team away, so each tag is judged from the team's own side.
                sSql = sSql & " AND ResLoc < ResVis" _
                                        & " UNION ALL " _
                                        & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & TbCalendario _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND " & szColVisCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc > ResVis" _
                                        & " UNION ALL " _
                                        & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & TbCalendario _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND " & szColLocCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc > ResVis" _
                                        & " UNION ALL " _
                                        & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & TbCalendario _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND " & szColVisCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If
                sSql = sSql & " AND ResLoc < ResVis" _
                                        & " UNION ALL " _
                                        & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & TbCalendario _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND " & szColLocCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)

                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If
                sSql = sSql & " AND ResLoc = ResVis" _
                                       & " UNION ALL " _
                                       & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & TbCalendario _
                                       & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND " & szColVisCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)

                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If
                sSql = sSql & " AND ResLoc = ResVis"

                rsAux = New ADODB.Recordset
                rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Columns ending in C collect home-side results and columns ending in F away-side
                ' results, while PJ, PG, PP, PE, Puntos, GF and GC take both. Example: a GL row
                ' with NPJ 2, NGF 5, NGC 1 and pGanar 3 adds 2 to PJ, PJC, PG and PGC, 6 to Puntos
                ' and PuntosC, 5 to GF and GFC, and 1 to GC and GCC.
                While Not rsAux.EOF

                    ' PJ grows for every tagged row before the Select Case, so each counted match
                    ' is a played match whatever its outcome tag.
                    aRows(idx).Item("PJ") += rsAux.Fields("NPJ").Value

                    LV = Trim(rsAux.Fields("LV").Value)
                    Select Case LV
                        Case "GL"
                            aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PG") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PGC") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                            aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pGanar
                            aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                            aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                        Case "GV"
                            aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PG") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PGF") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                            aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pGanar
                            aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                            aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                        ' Losses still add pPerder per match, so a scheme can award points for a
                        ' defeat; with pPerder 0 only the counts and goals move.
                        Case "PL"
                            aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PP") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PPC") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                            aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pPerder
                            aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                            aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                        Case "PV"
                            aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PP") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PPF") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                            aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pPerder
                            aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                            aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value

                        ' Draws need ResLoc = ResVis, so with iClfFin other than 1 a match in
                        ' states 1 to 6 whose scores are level is counted as a draw.
                        Case "EL"

                            aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PE") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PEC") += rsAux.Fields("NPJ").Value

                            aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                            aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pEmpatar

                            aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                            aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value

                        Case "EV"
                            aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PE") += rsAux.Fields("NPJ").Value
                            aRows(idx).Item("PEF") += rsAux.Fields("NPJ").Value

                            aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                            aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pEmpatar

                            aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                            aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                            aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                    End Select

                    rsAux.MoveNext()
                End While


                rsAux.Close()
                rsAux = Nothing

                ' The pending check runs only for provisional standings (iClfFin 0): any match of
                ' the team in this phase and matchday range with state 1 to 6 sets PST to 1. It
                ' reads Calendario with the chosen side columns, and any error in it is swallowed
                ' so the sanction step still runs.
                Try
                    If Datos_Param.iClfFin = 0 Then
                        'Leer partidos pendientes  a las que la ha jugado, faltan esos partidos, en la distibucion
                        sSql = "SELECT  IFNULL(COUNT(*), 0) AS NPST FROM Calendario"
                        sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)
                        sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                        sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                        sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                        sSql = sSql & " AND idEstado > 0 " _
                                            & " AND idEstado < 7 "

                        sSql = sSql & " AND (" & szColLocCalendario & " = " & Trim(aRows(idx).Item("idEquipo"))
                        sSql = sSql & " OR " & szColVisCalendario & " = " & Trim(aRows(idx).Item("idEquipo")) & ")"

                        rsAux = New ADODB.Recordset
                        rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rsAux.EOF = False Then
                            ' This routine only raises PST; a row that needs it cleared relies on
                            ' its seeded value.
                            If rsAux.Fields("NPST").Value > 0 Then
                                aRows(idx).Item("PST") = 1
                            End If
                        End If
                        rsAux.Close()
                        rsAux = Nothing
                    End If
                Catch ex As Exception

                End Try

                ' GetPuntosSancion returns sanction points, subtracted from Puntos, and hands back
                ' sanction goals through iPuntosSancion, added to GC. It uses strClf.iJorFin, so
                ' sanctions before iJorIni count too. Example: sanctions of 3 points, and of 1
                ' point with 2 goals, turn Puntos 20 and GC 10 into 16 and 12.
                iPuntosSancion = 0
                aRows(idx).Item("Puntos") = aRows(idx).Item("Puntos") - GetPuntosSancion(strCompe.idCompe, aRows(idx).Item("idEquipo"), strClf.iCodFase, strClf.iJorFin, iPuntosSancion)
                aRows(idx).Item("GC") = aRows(idx).Item("GC") + iPuntosSancion

            Next
        Catch ex As Exception
            Clf_CalculosGenerales = -10000
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Walks the rows of szTabla in Grupo, Puesto order and, for each team that has tied partners
    ''' according to GetSentenciaSqlDeEmpate, copies the team and its partners into a fresh table
    ''' ClasificacionTmp(N+1), reranks them with DeshacerEmpate and writes the new order back over
    ''' the same block of positions. A block is reranked only when CheckIfHanJugadoTodosContraTodos
    ''' accepts it. IndiceRecursividad is the depth, so each nested level works in its own table.
    ''' Returns 0.
    ''' </summary>
    Function ClasificacionGolAverage(szTabla As String, IndiceRecursividad As Integer) As Integer
        'Subquery
        Dim idx As Short
        Dim idx2 As Integer
        Dim idx3 As Short

        Dim aRows() As DataRow
        Dim aRowsWhile() As DataRow
        Dim szSqlFilter As String
        Dim szSqlOrder As String
        Dim iGolesConseguidos As Integer
        Dim iPuntosEmpate As Short
        Dim rsAux As ADODB.Recordset
        Dim szNomTabla As String
        Dim NewRow As DataRow
        Dim szListIdEmpate As String


        Dim wTable As DataTable
        Dim wTableTmp As DataTable

        wTable = DsClasificacion.Tables(szTabla)

        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)
        szSqlOrder = "Grupo, Puesto"

        ' Order matters: a tie block is detected from its team with the lowest Puesto in the
        ' group, and that team's Puesto becomes the block's starting position.
        aRows = wTable.Select(szSqlFilter, szSqlOrder)

        For idx = 0 To UBound(aRows)

            szSqlOrder = ""
            ' GetSentenciaSqlDeEmpate returns a filter that already excludes the current team and
            ' limits to its group, and resets szSqlOrder to Puesto, so partners come back in
            ' current position order.
            szSqlFilter = GetSentenciaSqlDeEmpate(szTabla, aRows(idx), szSqlOrder)
            aRowsWhile = wTable.Select(szSqlFilter, szSqlOrder)

            If aRowsWhile.Count() > 0 Then

                'Si existe empate creamos una tabla temporal y deshacemos el empate
                szNomTabla = "ClasificacionTmp" & Trim(IndiceRecursividad + 1)

                ' The table name depends only on depth, so a later tie at the same depth reuses
                ' and clears the same table; CrearTablaCLF is called every time the block is
                ' built.
                CrearTablaCLF(DsClasificacion, szNomTabla)
                wTableTmp = DsClasificacion.Tables(szNomTabla)
                wTableTmp.Clear()

                ' Only idCompe and idEquipo are copied; all statistics in the temporary table are
                ' rebuilt from head-to-head matches by DeshacerEmpate.
                NewRow = wTableTmp.NewRow
                Call InicializarRow(NewRow)

                NewRow("idCompe") = strCompe.idCompe
                NewRow("idEquipo") = aRows(idx).Item("idEquipo")
                wTableTmp.Rows.Add(NewRow)

                ' iPuntosEmpate receives the Puesto of the first team of the block, the base that
                ' ActualizarPuestosEquiposEmpatados adds the new positions to.
                iPuntosEmpate = CShort(aRows(idx).Item("Puesto"))

                ' Each partner added also advances idx, so the outer loop skips the partners
                ' instead of rebuilding the same block from them; this relies on the partners
                ' following idx directly in Grupo, Puesto order. Example: teams at positions 4, 5
                ' and 6 tied: idx moves from the row at 4 past 5 and 6, and Next resumes at 7.
                For idx2 = 0 To UBound(aRowsWhile)
                    NewRow = wTableTmp.NewRow
                    Call InicializarRow(NewRow)

                    NewRow("idCompe") = strCompe.idCompe
                    NewRow("idEquipo") = aRowsWhile(idx2).Item("idEquipo")
                    wTableTmp.Rows.Add(NewRow)
                    'idx como  no se puede modificar como juegan con dynamic puedo trabajar con el
                    idx += 1
                Next

                ' If the tied teams still have outstanding matches among themselves, or none
                ' finished, the block keeps its current positions.
                If CheckIfHanJugadoTodosContraTodos(szNomTabla) Then

                    Call DeshacerEmpate(szNomTabla, IndiceRecursividad + 1)

                    ' Example: a block starting at Puesto 4 reranked to 1, 2, 3 in the temporary
                    ' table becomes positions 4, 5, 6 in szTabla.
                    Call ActualizarPuestosEquiposEmpatados(szTabla, szNomTabla, iPuntosEmpate)
                End If
            End If

        Next

        ClasificacionGolAverage = 0

    End Function

    ''' <summary>
    ''' Recomputes every team of the temporary table szTabla from matches against the other teams of
    ''' that table only (head-to-head), adds overall goal totals, ranks the teams by the order set
    ''' for strClf.iTipoClf and writes Puesto 1..n. While partial ties remain and depth is below 5
    ''' it recurses through ClasificacionGolAverage on the same table. Returns 0, or 1000 if
    ''' anything throws; either way the table is dumped with WriteToFileDataTable.
    ''' </summary>
    Function DeshacerEmpate(szTabla As String, IndiceRecursividad As Integer) As Object


        Dim bCalcularCocientePuntos As Boolean
        Dim idx As Short
        Dim idx2 As Short
        Dim GF As Integer
        Dim GC As Integer
        Dim sSql As String
        Dim TbAux As DataTable
        Dim sFilter As String
        Dim sOrder As String
        Dim szEquipos As String
        Dim iPuntosProrrogas As Integer
        Dim iPuntosProrrogasGF As Integer
        Dim iPuntosProrrogasGC As Integer
        Dim rsAux As ADODB.Recordset
        Dim aRows() As DataRow
        Dim idxRow As Short
        Dim oRow As DataRow
        Dim NGF As Object
        Dim NGC As Object

        Dim LV As String


        Try

            TbAux = DsClasificacion.Tables(szTabla)

            bCalcularCocientePuntos = False

            'Recalcular valores de los equipos 

            sFilter = "idCompe = " & Trim(strCompe.idCompe)
            ' Each team is recomputed against the others in the same table, so its rival list is
            ' exactly the rest of the block.
            aRows = TbAux.Select(sFilter)


            For idx = 0 To UBound(aRows)

                'obtener riavls
                szEquipos = GetRivales(szTabla, aRows(idx).Item("idEquipo"))

                ' Same six tagged aggregates as Clf_CalculosGenerales, but with the opponent
                ' restricted by IN(szEquipos), and always against Calendario with idLoc/idVis.
                ' Example: block of teams 3, 8 and 11: for team 8 szEquipos is "3,11", and only
                ' its matches with 3 and 11 in the phase and matchday range count.
                sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND idLoc = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                sSql = sSql & " AND idVis IN(" & szEquipos & ")"

                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc < ResVis"

                sSql = sSql & " UNION ALL " _
                                        & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND idVis = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                sSql = sSql & " AND idLoc IN(" & szEquipos & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc > ResVis"
                sSql = sSql & " UNION ALL " _
                                        & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND idLoc = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                sSql = sSql & " AND idVis IN(" & szEquipos & ")"

                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc > ResVis"

                sSql = sSql & " UNION ALL " _
                                        & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND idVis = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idLoc IN(" & szEquipos & ")"

                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc < ResVis"
                'Partidos empatados
                sSql = sSql & " UNION ALL " _
                                        & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND idLoc = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                sSql = sSql & " AND idVis IN(" & szEquipos & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If

                sSql = sSql & " AND ResLoc = ResVis"

                sSql = sSql & " UNION ALL " _
                                        & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sSql = sSql _
                                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

                sSql = sSql & " AND idVis = " & Trim(aRows(idx).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idLoc IN(" & szEquipos & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"

                End If
                sSql = sSql & " AND ResLoc = ResVis"

                rsAux = New ADODB.Recordset
                rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Accumulation into the temporary rows follows the same home (C) / away (F) split
                ' and pGanar/pEmpatar/pPerder points as the general calculation.
                While Not rsAux.EOF

                    aRows(idx).Item("PJ") += rsAux.Fields("NPJ").Value

                    LV = Trim(rsAux.Fields("LV").Value)

                    If LV = "GL" Then
                        aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PG") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PGC") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                        aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pGanar
                        aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                        aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                    ElseIf LV = "GV" Then
                        aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PG") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PGF") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                        aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pGanar
                        aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                        aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                    ElseIf LV = "PL" Then
                        aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PP") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PPC") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                        aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pPerder
                        aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                        aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                    ElseIf LV = "PV" Then
                        aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PP") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PPF") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                        aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pPerder
                        aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                        aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                    ElseIf LV = "EL" Then
                        aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PE") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PEC") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                        aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                        aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                        aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                    ElseIf LV = "EV" Then
                        aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PE") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("PEF") += rsAux.Fields("NPJ").Value
                        aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                        aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                        aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                        aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                        aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                    End If

                    rsAux.MoveNext()
                End While

                ' GTF/GTC are goal totals over every match of the competition in the accepted
                ' states, across all phases and matchdays, not just head-to-head; they serve as
                ' later sort keys.
                Call GetGolesTotales(aRows(idx).Item("idEquipo"), GF, GC)

                aRows(idx).Item("GTF") = GF
                aRows(idx).Item("GTC") = GC

                ' Type 36 subtracts PuntosProrrogas values from GTF (mode 1) and GTC (mode 2)
                ' before the totals are used for sorting.
                If strClf.iTipoClf = 36 Then
                    aRows(idx).Item("GTF") = aRows(idx).Item("GTF") - PuntosProrrogas(aRows(idx).Item("idCompe"), aRows(idx).Item("idEquipo"), aRows(idx).Item("CodFase"), "", 1)
                    aRows(idx).Item("GTC") = aRows(idx).Item("GTC") - PuntosProrrogas(aRows(idx).Item("idCompe"), aRows(idx).Item("idEquipo"), aRows(idx).Item("CodFase"), "", 2)
                End If


                rsAux.Close()
                rsAux = Nothing
            Next

            'Si juegan por PROLONGACIONES, hay que restar los puntos de prolongaciones a los GF

            If strClf.iTipoClf = 36 Then
                'Anadimos la columna  PuntosFavorEnActaSinContarProrroga
                Call AnadeColPuntosFavorEnContraSinContarProrroga(szTabla)
            End If

            'Crear la columna del GF_GC
            For Each NGF In TbAux.Rows
                ' GF_GC and GTF_GTC are stored as columns so the DataTable sort expressions below
                ' and the filters in CheckIfFinCalculoDesempates and GetSentenciaSqlDeEmpate can
                ' use them.
                NGF("GF_GC") = NGF("GF") - NGF("GC")
            Next
            For Each NGC In TbAux.Rows
                NGC("GTF_GTC") = NGC("GTF") - NGC("GTC")
            Next

            'VOlver a verificar si existe empate
            sFilter = "idCompe = " & Trim(strCompe.idCompe)
            sOrder = ""

            ' Sort keys per classification type; idEquipo closes every non-empty order, so teams
            ' equal on all other keys still get a repeatable ranking.
            Select Case strClf.iTipoClf

                Case 1, 2, 3, 17

                    sOrder = "Puntos DESC , GF_GC DESC , GF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"

                Case 4

                    sOrder = "Puntos DESC, C3 DESC, C2 DESC, GF_GC DESC , GF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"

                Case 7, 20, 23, 35

                    sOrder = "Puntos DESC , GF_GC DESC , GFF DESC, GTF_GTC DESC, GTF DESC, idEquipo"

                ' These types leave the order empty, so positions follow the order Select returns
                ' without any sort.
                Case 9, 13, 25, 29


                Case 11

                    sOrder = "Puntos DESC , GF_GC DESC , GF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
                    bCalcularCocientePuntos = True

                Case 27

                    sOrder = "Puntos DESC , GF_GC DESC , GTF_GTC DESC, GF DESC, GTF DESC,  idEquipo"
                    bCalcularCocientePuntos = True

                Case 19

                    sOrder = "Puntos DESC , GF_GC DESC , GTF_GTC DESC, GTF DESC,  idEquipo"
                    bCalcularCocientePuntos = False

                ' Type 31 ranks first on C1, after calling CalcularCocienteGeneral, then on the
                ' goal keys.
                Case 31

                    Call CalcularCocienteGeneral(szTabla)

                    sOrder = "C1 DESC , GF_GC DESC , GTF_GTC DESC, GTF DESC,  idEquipo"


                    bCalcularCocientePuntos = True
                ' Type 32 ranks on Puntos, then C2 and C3 after CalcularCocientePuntos, with no
                ' goal keys at all.
                Case 32

                    ''Obtener el Cociente de puntos
                    Call CalcularCocientePuntos(szTabla)

                    sOrder = "Puntos DESC , C2 DESC, C3 DESC,  idEquipo"

                    bCalcularCocientePuntos = True

                Case Else

                    sOrder = "Puntos DESC, GF_GC DESC , GTF_GTC DESC, GTF DESC,  idEquipo"

            End Select

            aRows = TbAux.Select(sFilter, sOrder)

            ' Positions are plain row numbers in sort order, so no two teams share a Puesto even
            ' when equal on every key.
            idxRow = 1
            For idx = 0 To UBound(aRows)
                aRows(idx).Item("Puesto") = idxRow
                idxRow += 1
            Next

            ' Recursion stops at depth 5, when CheckIfFinCalculoDesempates finds no partial tie,
            ' or for the types that set bCalcularCocientePuntos (11, 27, 31 and 32). The nested
            ' call works on this same table and builds ClasificacionTmp(depth+1).
            If IndiceRecursividad < 5 Then
                If CheckIfFinCalculoDesempates(szTabla) = False And Not bCalcularCocientePuntos Then
                    Call ClasificacionGolAverage(szTabla, IndiceRecursividad)
                End If
            End If

            DeshacerEmpate = 0
        Catch ex As Exception
            ' 1000 marks failure; positions already written stay as they are.
            DeshacerEmpate = 1000
        End Try

        ' The dump runs after the Try, so it is written on success and on failure alike.
        Call WriteToFileDataTable("DeshacerEmpte", DsClasificacion, szTabla)


    End Function

    ''' <summary>
    ''' Returns a comma-separated list of every other idEquipo of the current competition in
    ''' szTabla, for use inside SQL IN(...). Example: a table holding 3, 8 and 11 with idEquipo 8
    ''' gives "3,11"; a table holding only that team gives an empty string.
    ''' </summary>
    Function GetRivales(szTabla As String, idEquipo As Integer) As String

        Dim idx As Short
        Dim aRows() As DataRow
        Dim szSqlFilter As String
        Dim szEquipos As String
        Dim TbAux As DataTable

        GetRivales = ""
        szEquipos = ""
        TbAux = DsClasificacion.Tables(szTabla)

        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(idEquipo)
        aRows = TbAux.Select(szSqlFilter)

        For idx = 0 To UBound(aRows)
            If szEquipos = "" Then
                szEquipos = Trim(aRows(idx).Item("idEquipo"))
            Else
                szEquipos = szEquipos & "," & Trim(aRows(idx).Item("idEquipo"))
            End If
        Next

        Return szEquipos

    End Function

    ''' <summary>
    ''' Returns True when no team shares its Puntos with some but not all of the other teams; for
    ''' type 36 sharing also needs equal GF_GC, GTF_GTC and GTF. A team tied with nobody (iP 0) or
    ''' with everyone (iP + 1 equal to the team count) counts as settled. Example: 4 teams, one pair
    ''' level: iP 1 and 4 ≠ 2, so False; all 4 level: iP 3 and 4 = 4, so True.
    ''' </summary>
    Function CheckIfFinCalculoDesempates(szTabla As String) As Boolean

        Dim idx As Short
        Dim idx2 As Short
        Dim iNEquipos As Short
        Dim aRows() As DataRow
        Dim aRows2() As DataRow
        Dim szSqlFilter As String
        Dim TbAux As DataTable
        Dim iP As Short

        CheckIfFinCalculoDesempates = False
        ' The result starts as True; only a partial tie found in the loop turns it False.
        CheckIfFinCalculoDesempates = True
        iNEquipos = 0
        TbAux = DsClasificacion.Tables(szTabla)

        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)
        aRows = TbAux.Select(szSqlFilter)
        ' Team count of the competition, the size a whole-table tie must reach to count as
        ' settled.
        iNEquipos = aRows.Count

        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)
        aRows = TbAux.Select(szSqlFilter)

        For idx = 0 To UBound(aRows)

            Select Case strClf.iTipoClf
                Case 36

                    szSqlFilter = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(aRows(idx).Item("idEquipo"))
                    szSqlFilter = szSqlFilter & " AND Puntos = " & Trim(aRows(idx).Item("Puntos"))
                    szSqlFilter = szSqlFilter & " AND GF_GC = " & Trim(aRows(idx).Item("GF_GC"))
                    szSqlFilter = szSqlFilter & " AND GTF_GTC = " & Trim(aRows(idx).Item("GTF_GTC"))
                    szSqlFilter = szSqlFilter & " AND GTF = " & Trim(aRows(idx).Item("GTF"))

                Case Else
                    szSqlFilter = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(aRows(idx).Item("idEquipo"))
                    szSqlFilter = szSqlFilter & " AND Puntos = " & Trim(aRows(idx).Item("Puntos"))
            End Select

            aRows2 = TbAux.Select(szSqlFilter)
            iP = aRows2.Count()

            If iNEquipos <> iP + 1 And iP > 0 Then

                CheckIfFinCalculoDesempates = False
                Exit For
            End If
        Next




    End Function

    ''' <summary>
    ''' Decides whether a block of tied teams in szTabla may be reranked by head-to-head. Types 4,
    ''' 10, 17, 27, 31 and 35 allow it at once; types 6, 12, 19, 29 and 33 get the default False.
    ''' Otherwise it is True only when the teams have at least one state-7 match among themselves
    ''' and no outstanding one. It does not check that every pair has met.
    ''' </summary>
    Function CheckIfHanJugadoTodosContraTodos(szTabla As String) As Boolean

        Dim nPartidosFinalizados As Integer
        Dim idx As Short
        Dim sSql As String
        Dim aRows() As DataRow
        Dim rsAux As ADODB.Recordset
        Dim szEquipos As String
        Dim TbAux As DataTable
        Dim szSqlFilter As String
        Dim sWhere As String


        TbAux = DsClasificacion.Tables(szTabla)

        ' Types 14, 15 and 16 look at the current phase and all later ones; every other type looks
        ' at the current phase only.
        Select Case strClf.iTipoClf
            Case 14, 15, 16

                sWhere = " AND CodFase >= " & Trim(strClf.iCodFase)

            Case Else
                sWhere = " AND CodFase = " & Trim(strClf.iCodFase)
        End Select

        Select Case strClf.iTipoClf


            Case 4, 10, 17, 27, 31, 35

                CheckIfHanJugadoTodosContraTodos = True

                Exit Function

            Case 6, 12, 19, 29, 33

            Case Else


                szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)
                aRows = TbAux.Select(szSqlFilter)

                szEquipos = ""
                For idx = 0 To UBound(aRows)
                    If szEquipos = "" Then
                        szEquipos = Trim(aRows(idx).Item("idEquipo"))
                    Else
                        szEquipos = szEquipos & "," & Trim(aRows(idx).Item("idEquipo"))
                    End If
                Next

                'Buscar si todos han jugado contra todos
                sSql = "SELECT IFNULL(COUNT(*),0) as NPAR FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                'Cambio para clasificaciones por fases
                sSql = sSql & sWhere
                ' Both sides must belong to the block, so only matches between tied teams count.
                ' Example: block 3, 8 and 11 gives IN(3,8,11) on both idLoc and idVis.
                sSql = sSql & " AND idLoc IN(" & szEquipos & ")" _
                    & " AND idVis IN(" & szEquipos & ")"
                ' First count: matches among the block in state 7.
                sSql = sSql & " AND idEstado = 7"


                rsAux = New ADODB.Recordset
                rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsAux.EOF = False Then
                    nPartidosFinalizados = rsAux.Fields("NPAR").Value
                Else
                    nPartidosFinalizados = 0
                End If

                rsAux.Close()
                rsAux = Nothing


                'Si no hay partidos finalizados los partidos puede que acthubiese ya un ganador pero
                'se incluye todos los contra todos jugados
                sSql = "SELECT IFNULL(COUNT(*),0) as NPAR FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)

                'Cambio para clasificaciones por fases
                sSql = sSql & sWhere

                sSql = sSql & " AND idLoc IN(" & szEquipos & ")" _
                    & " AND idVis IN(" & szEquipos & ")"
                ' Outstanding means any state below 7 for final standings, but only state 0
                ' otherwise. Example with iClfFin 0: two state-7 matches and one in state 3 give
                ' True; with iClfFin 1 the state-3 match makes the result False.
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado < 7"
                Else
                    'partidos pedientes
                    sSql = sSql & " AND idEstado = 0"
                End If

                rsAux = New ADODB.Recordset
                rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsAux.EOF = False Then
                    If rsAux.Fields("NPAR").Value > 0 Then
                        CheckIfHanJugadoTodosContraTodos = False
                    Else
                        If nPartidosFinalizados > 0 Then
                            CheckIfHanJugadoTodosContraTodos = True
                        Else
                            CheckIfHanJugadoTodosContraTodos = False
                        End If
                    End If

                Else
                    CheckIfHanJugadoTodosContraTodos = False
                End If
                rsAux.Close()
                rsAux = Nothing
        End Select

    End Function

    ''' <summary>
    ''' Sums goals scored (iNGF) and conceded (iNGC) by idEquipo over every match of the competition
    ''' in the accepted states, home and away, with no phase or matchday filter. Results go out
    ''' through the ByRef arguments; the return value is 0. Example: home 2-1 and 0-0 plus an away
    ''' win with ResVis 3 and ResLoc 2 give iNGF 5 and iNGC 3.
    ''' </summary>
    Function GetGolesTotales(idEquipo As Integer, ByRef iNGF As Integer, ByRef iNGC As Integer) As Integer

        Dim NGC As Integer
        Dim NGF As Integer

        Dim sSql As String

        Dim rsAux As ADODB.Recordset

        'Leer datos de los partidos para obtener los goles totales


        NGF = 0
        NGC = 0

        'CALENDARIO
        '--------------------------------------------------------------
        sSql = "SELECT IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario "
        sSql = sSql _
                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

        sSql = sSql & " AND idLoc = " & Trim(idEquipo)

        If Datos_Param.iClfFin = 1 Then
            sSql = sSql & " AND idEstado = 7"
        Else
            sSql = sSql & " AND idEstado > 0"
            sSql = sSql & " AND idEstado <= 7"

        End If

        rsAux = New ADODB.Recordset
        rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsAux.EOF = False Then
            NGF += rsAux.Fields("NGF").Value
            NGC += rsAux.Fields("NGC").Value

        End If
        rsAux.Close()
        rsAux = Nothing

        ' The away query swaps the aliases so ResVis lands in NGF and ResLoc in NGC, letting both
        ' results be added the same way.
        sSql = "SELECT IFNULL(SUM(ResLoc),0) AS NGC, IFNULL(SUM(ResVis),0) AS NGF FROM Calendario "
        sSql = sSql _
                        & " WHERE idCompe = " & Trim(strCompe.idCompe)

        sSql = sSql & " AND idVis = " & Trim(idEquipo)

        If Datos_Param.iClfFin = 1 Then
            sSql = sSql & " AND idEstado = 7"
        Else
            sSql = sSql & " AND idEstado > 0"
            sSql = sSql & " AND idEstado <= 7"

        End If

        rsAux = New ADODB.Recordset
        rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsAux.EOF = False Then
            NGF += rsAux.Fields("NGF").Value
            NGC += rsAux.Fields("NGC").Value

        End If
        rsAux.Close()
        rsAux = Nothing

        iNGC = NGC
        iNGF = NGF

        GetGolesTotales = 0

    End Function

    ''' <summary>
    ''' True once iJorFin passes half of strClf.nJornadas, using integer division. Example: 38
    ''' matchdays give a half of 19, so matchday 19 gives False and 20 gives True; 15 matchdays give
    ''' 7, so matchday 8 already counts. nJornadas comes from GetTipoFase, and 0 there makes any
    ''' positive matchday True.
    ''' </summary>
    Function CheckIfSegundaVuelta() As Boolean

        CheckIfSegundaVuelta = False

        If strClf.nJornadas \ 2 < strClf.iJorFin Then
            CheckIfSegundaVuelta = True
        End If

    End Function

    ''' <summary>
    ''' True only when iJorFin equals the phase's matchday count loaded by GetTipoFase.
    ''' </summary>
    Function CheckIfUltimaJornada() As Boolean

        CheckIfUltimaJornada = False

        If strClf.nJornadas = strClf.iJorFin Then
            CheckIfUltimaJornada = True
        End If

    End Function

    ''' <summary>
    ''' Copies the positions worked out in the temporary table szTabla2 back into szTabla1, shifted
    ''' so position 1 there lands on iPuestoInicial. Only Puesto changes in szTabla1; its statistics
    ''' stay as they were.
    ''' </summary>
    Sub ActualizarPuestosEquiposEmpatados(szTabla1 As String, szTabla2 As String, iPuestoInicial As Short)


        Dim idx As Short
        Dim oRowTmp() As DataRow
        Dim oRow() As DataRow

        Dim sSql As String
        Dim TbAuxDesempate As DataTable
        Dim TbAux As DataTable


        'Obtener el puesto de la tabla temporal del que tenega puesto menor el numero menor.
        '------------------------------------------------------------------------------------
        TbAux = DsClasificacion.Tables(szTabla1)
        TbAuxDesempate = DsClasificacion.Tables(szTabla2)

        sSql = "idCompe = " & Trim(strCompe.idCompe)

        oRowTmp = TbAuxDesempate.Select(sSql)

        For idx = 0 To UBound(oRowTmp)

            sSql = "idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idEquipo = " & Trim(oRowTmp(idx).Item("idEquipo"))

            oRow = TbAux.Select(sSql)
            ' A team of the temporary table with no row in szTabla1 is skipped; when several rows
            ' match, only the first gets the position.
            If oRow.Count() > 0 Then
                'LLena el puesto
                oRow(0).Item("Puesto") = iPuestoInicial + oRowTmp(idx).Item("Puesto") - 1
            End If

        Next


    End Sub

    ''' <summary>
    ''' Returns a comma-separated list of every idEquipo in szTabla for the current competition and
    ''' the given Grupo, in Select order; a group with no rows gives an empty string.
    ''' </summary>
    Function GetRivalesGrupo(szTabla As String, idEquipo As Integer, Grupo As String) As String

        Dim idx As Short
        Dim aRows() As DataRow
        Dim szSqlFilter As String
        Dim szEquipos As String
        Dim TbAux As DataTable

        GetRivalesGrupo = ""
        szEquipos = ""
        TbAux = DsClasificacion.Tables(szTabla)

        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo ='" & Trim(Grupo) & "'"

        aRows = TbAux.Select(szSqlFilter)

        For idx = 0 To UBound(aRows)
            If szEquipos = "" Then
                szEquipos = Trim(aRows(idx).Item("idEquipo"))
            Else
                szEquipos = szEquipos & "," & Trim(aRows(idx).Item("idEquipo"))
            End If
        Next

        Return szEquipos

    End Function

    ''' <summary>
    ''' Stores in C1 the share of games won scaled by 1000 with integer division. Example: PG 7 of
    ''' PJ 10 gives 700; PG 2 of PJ 3 gives 666, the remainder dropped. Teams with no games get 0
    ''' instead of a division by zero.
    ''' </summary>
    Sub CalcularCocienteGeneralPartidos(szTabla As String)
        Dim idx As Short
        Const iCoeficiente As Integer = 1000
        Dim aRows() As DataRow
        Dim szSqlFilter As String
        Dim TbAux As DataTable

        TbAux = DsClasificacion.Tables(szTabla)
        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)
        aRows = TbAux.Select(szSqlFilter)

        For idx = 0 To UBound(aRows)
            If aRows(idx).Item("PJ") > 0 Then
                aRows(idx).Item("C1") = aRows(idx).Item("PG") * iCoeficiente \ aRows(idx).Item("PJ")
            Else
                aRows(idx).Item("C1") = 0
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same tie-splitting walk as ClasificacionGolAverage, but over every row of szTabla regardless
    ''' of idCompe and using DeshacerEmpateSelecciones for the reranking. Returns 0.
    ''' </summary>
    Function ClasificacionGolAverageSelecciones(szTabla As String, IndiceRecursividad As Integer) As Integer
        'Subquery
        Dim idx As Short
        Dim idx2 As Short
        Dim iPuntosEmpate As Short

        Dim aRows() As DataRow
        Dim aRowsWhile() As DataRow
        Dim szSqlFilter As String
        Dim szSqlOrder As String

        Dim szNomTabla As String
        Dim NewRow As DataRow
        Dim szListIdEmpate As String


        Dim wTable As DataTable
        Dim wTableTmp As DataTable

        wTable = DsClasificacion.Tables(szTabla)

        szSqlFilter = ""
        szSqlOrder = "Grupo, Puesto"

        ' The empty filter selects all rows. szSqlOrder is passed ByRef to
        ' GetSentenciaSqlDeEmpate, which overwrites it, so only this first Select uses Grupo,
        ' Puesto.
        aRows = wTable.Select(szSqlFilter, szSqlOrder)

        For idx = 0 To UBound(aRows)

            szSqlFilter = GetSentenciaSqlDeEmpate(szTabla, aRows(idx), szSqlOrder)
            aRowsWhile = wTable.Select(szSqlFilter, szSqlOrder)

            If aRowsWhile.Count() > 0 Then

                'Si existe empate creamos una tabla temporal y deshacemos el empate
                szNomTabla = "ClasificacionTmp" & Trim(IndiceRecursividad + 1)

                CrearTablaCLF(DsClasificacion, szNomTabla)
                wTableTmp = DsClasificacion.Tables(szNomTabla)
                wTableTmp.Clear()

                szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)

                NewRow = wTableTmp.NewRow
                Call InicializarRow(NewRow)

                NewRow("idCompe") = strCompe.idCompe
                NewRow("idEquipo") = aRows(idx).Item("idEquipo")
                ' The Puesto of the first tied team becomes the base for writing the block back.
                iPuntosEmpate = aRows(idx).Item("Puesto")
                wTableTmp.Rows.Add(NewRow)

                ' As in ClasificacionGolAverage, idx advances once per partner so the outer loop
                ' skips them; the partners are assumed to follow idx directly in position order.
                For idx2 = 0 To UBound(aRowsWhile)
                    NewRow = wTableTmp.NewRow
                    Call InicializarRow(NewRow)

                    NewRow("idCompe") = strCompe.idCompe
                    NewRow("idEquipo") = aRowsWhile(idx2).Item("idEquipo")
                    wTableTmp.Rows.Add(NewRow)
                    'idx como  no se puede modificar como juegan con dynamic puedo trabajar con el
                    idx += 1
                Next


                If CheckIfHanJugadoTodosContraTodos(szNomTabla) Then

                    Call DeshacerEmpateSelecciones(szNomTabla, IndiceRecursividad + 1)

                    'Actualizar los puntos conseguidos únicamente en la tabla del Calculo
                    Call ActualizarPuestosEquiposEmpatados(szTabla, szNomTabla, iPuntosEmpate)
                End If
            End If

        Next

        ClasificacionGolAverageSelecciones = 0

    End Function

    ''' <summary>
    ''' Head-to-head recalculation like DeshacerEmpate, but with its own sort orders, no
    ''' PuntosProrrogas adjustment, no depth limit and no error handler, so a failing query
    ''' propagates to the caller. Recursion back into ClasificacionGolAverageSelecciones happens
    ''' only for types 12 and 13, and only while CheckIfFinCalculoDesempates still sees a partial
    ''' tie. Returns 0.
    ''' </summary>
    Function DeshacerEmpateSelecciones(szTabla As String, IndiceRecursividad As Integer) As Object


        Dim idx As Short
        Dim idx2 As Short
        Dim GF As Integer
        Dim GC As Integer

        Dim rsAux2 As ADODB.Recordset
        Dim NPJ As Long

        Dim LV As String
        Dim sQuery As String
        Dim sAux As String
        Dim sSql As String
        Dim TbAux As DataTable
        Dim sFilter As String
        Dim sOrder As String
        Dim szEquipos As String
        Dim iPuntosProrrogas As Integer
        Dim iPuntosProrrogasGF As Integer
        Dim iPuntosProrrogasGC As Integer
        Dim szFieldRival As String
        Dim iPuntosSancion As Integer
        Dim AddRecursividad As Boolean


        Dim sWhereFase As String
        Dim rsAux As ADODB.Recordset

        TbAux = DsClasificacion.Tables(szTabla)

        Select Case strClf.iTipoClf
            Case 14, 15, 16
                sWhereFase = " AND CodFase >= " & Trim(strClf.iCodFase)
            Case Else
                sWhereFase = " AND CodFase = " & Trim(strClf.iCodFase)
        End Select


        'Recalcular valores de los equipos 
        sFilter = "idCompe = " & Trim(strCompe.idCompe)
        Dim aRows() As DataRow

        aRows = TbAux.Select(sFilter)

        For idx = 0 To UBound(aRows)


            'obtener riavls
            szEquipos = GetRivales(szTabla, aRows(idx).Item("idEquipo"))

            ' Six tagged aggregates restricted to matches against the other teams of the block (IN
            ' szEquipos), read from Calendario with idLoc/idVis and the strClf phase and matchday
            ' range.
            sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idLoc = " & Trim(aRows(idx).Item("idEquipo"))
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)

            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

            sSql = sSql & " AND idVis IN(" & szEquipos & ")"

            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If

            sSql = sSql & " AND ResLoc < ResVis"

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idVis = " & Trim(aRows(idx).Item("idEquipo"))
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

            sSql = sSql & " AND idLoc IN(" & szEquipos & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc > ResVis"

            sSql = sSql & " UNION All " _
                            & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idLoc = " & Trim(aRows(idx).Item("idEquipo"))
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

            sSql = sSql & " AND idVis IN(" & szEquipos & ")"

            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If

            sSql = sSql & " AND ResLoc > ResVis"

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idVis = " & Trim(aRows(idx).Item("idEquipo"))
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idLoc IN(" & szEquipos & ")"

            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If


            sSql = sSql & " AND ResLoc < ResVis"
            'Partidos empatados

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idLoc = " & Trim(aRows(idx).Item("idEquipo"))
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)

            sSql = sSql & " AND idVis IN(" & szEquipos & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If

            sSql = sSql & " AND ResLoc = ResVis"


            sSql = sSql & " UNION ALL " _
                            & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idVis = " & Trim(aRows(idx).Item("idEquipo"))
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idLoc IN(" & szEquipos & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If

            sSql = sSql & " AND ResLoc = ResVis"


            rsAux = New ADODB.Recordset
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not rsAux.EOF

                ' Counts, points and goals are added to whatever the temporary rows hold; the
                ' caller creates them fresh through InicializarRow before this call.
                aRows(idx).Item("PJ") += rsAux.Fields("NPJ").Value

                LV = Trim(rsAux.Fields("LV").Value)
                If LV = "GL" Then
                    aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PG") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PGC") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                    aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                ElseIf LV = "GV" Then
                    aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PG") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PGF") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                    aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                ElseIf LV = "PL" Then
                    aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PP") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PPC") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                    aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                ElseIf LV = "PV" Then
                    aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PP") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PPF") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                    aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                ElseIf LV = "EL" Then
                    aRows(idx).Item("PJC") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PE") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PEC") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    aRows(idx).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GFC") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                    aRows(idx).Item("GCC") += rsAux.Fields("NGC").Value
                ElseIf LV = "EV" Then
                    aRows(idx).Item("PJF") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PE") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("PEF") += rsAux.Fields("NPJ").Value
                    aRows(idx).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    aRows(idx).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    aRows(idx).Item("GF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GFF") += rsAux.Fields("NGF").Value
                    aRows(idx).Item("GC") += rsAux.Fields("NGC").Value
                    aRows(idx).Item("GCF") += rsAux.Fields("NGC").Value
                End If

                rsAux.MoveNext()
            End While

            ' Overall goal totals over the whole competition feed the GTF and GTF_GTC sort keys.
            Call GetGolesTotales(aRows(idx).Item("idEquipo"), GF, GC)

            aRows(idx).Item("GTF") = GF
            aRows(idx).Item("GTC") = GC


            rsAux.Close()
            rsAux = Nothing
        Next

        'Crear la columna del GF_GC, que es el goles a favor menos goles en contra


        Dim NGF As Object
        For Each NGF In TbAux.Rows
            NGF("GF_GC") = NGF("GF") - NGF("GC")
        Next

        Dim NGC As Object
        For Each NGC In TbAux.Rows
            NGC("GTF_GTC") = NGC("GTF") - NGC("GTC")
        Next

        'VOlver a verificar si existe empate
        AddRecursividad = True

        sFilter = "idCompe = " & Trim(strCompe.idCompe)

        ' Types 7, 9, 14, 15, 12 and 13 share the order Puntos, head-to-head difference,
        ' head-to-head goals, total goals; the rest use away head-to-head goals (GFF) and total
        ' difference. Types 12 and 13 differ only by turning AddRecursividad off, which is what
        ' allows the recursive pass below.
        Select Case strClf.iTipoClf
            Case 7, 9, 14, 15
                sOrder = "Puntos DESC , GF_GC DESC , GF DESC,  GTF DESC,  idEquipo"
            Case 12
                sOrder = "Puntos DESC , GF_GC DESC , GF DESC,  GTF DESC,  idEquipo"
                AddRecursividad = False
            Case 13
                sOrder = "Puntos DESC , GF_GC DESC , GF DESC,  GTF DESC,  idEquipo"
                AddRecursividad = False
            Case Else
                sOrder = "Puntos DESC , GF_GC DESC , GFF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
        End Select

        aRows = TbAux.Select(sFilter, sOrder)

        Dim idxRow As Short = 1
        For idx2 = 0 To UBound(aRows)
            aRows(idx2).Item("Puesto") = idxRow
            idxRow += 1
        Next

        ' The condition needs AddRecursividad False, so types other than 12 and 13 return after
        ' one head-to-head pass.
        If CheckIfFinCalculoDesempates(szTabla) = False And Not AddRecursividad Then
            Call ClasificacionGolAverageSelecciones(szTabla, IndiceRecursividad)
        End If


        DeshacerEmpateSelecciones = 0

    End Function

    ''' <summary>
    ''' Returns the lowest CodFase strictly greater than idFaseActual among the competition's
    ''' calendar matches, or 0 when there is none. Example: phases 1, 2 and 4 with idFaseActual 2
    ''' give 4; with idFaseActual 4 the result is 0.
    ''' </summary>
    Function GetFaseAnterior(idCompe As Integer, idFaseActual As Short) As Short

        Dim sSql As String
        Dim rsAux As ADODB.Recordset

        sSql = "SELECT DISTINCT CodFase FROM Calendario WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND CodFase > " & Trim(idFaseActual)
        sSql = sSql & " ORDER BY CodFase"
        rsAux = New ADODB.Recordset
        rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsAux.EOF = False Then
            GetFaseAnterior = rsAux.Fields("CodFase").Value
        Else
            GetFaseAnterior = 0
        End If
        rsAux.Close()
        rsAux = Nothing

    End Function

    ''' <summary>
    ''' Adds to the row of idEquipo in ClasificacionTmp its results in phase idFase against the
    ''' teams in sRivales, using the same six tagged aggregates and home/away split as elsewhere.
    ''' Only the phase and the iClfFin state filter apply, no matchday range. Values add on top of
    ''' what the row holds, so calling twice counts the matches twice; a team with no row is left
    ''' alone.
    ''' </summary>
    Sub SumarPuntosFaseAnterior(idEquipo As Integer, idFase As Short, sRivales As String)

        Dim ii As Short
        Dim oRow() As DataRow
        Dim sSql As String
        Dim rsAux As ADODB.Recordset
        Dim iNPJ As Integer
        Dim iNGF As Integer
        Dim iNGC As Integer
        Dim LV As String

        ' Works on the fixed name ClasificacionTmp, not a depth-numbered table, so callers must
        ' have filled that table first.
        Dim tbAux As DataTable = DsClasificacion.Tables("ClasificacionTmp")

        'Sumar Puntos a para el playoff
        sSql = "idCompe = " & Trim(strCompe.idCompe)
        sSql = sSql & " AND idEquipo = " & Trim(idEquipo)
        oRow = tbAux.Select(sSql)

        If oRow.Count > 0 Then

            sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(idFase)
            ' sRivales goes straight into IN(...), so it has to be a non-empty comma list such as
            ' GetRivalesDeUnaFase produces.
            sSql = sSql & " AND idVis IN (" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc < ResVis"

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(idFase)
            sSql = sSql & " AND idLoc IN (" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc > ResVis"

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(idFase)
            sSql = sSql & " AND idVis IN (" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc > ResVis"

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(idFase)
            sSql = sSql & " AND idLoc IN (" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc < ResVis"
            'Partidos empatados

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(idFase)
            sSql = sSql & " AND idVis IN (" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc = ResVis"

            sSql = sSql & " UNION ALL " _
                            & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql _
                            & " WHERE idCompe = " & Trim(strCompe.idCompe)

            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(idFase)
            sSql = sSql & " AND idLoc IN (" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"

            End If
            sSql = sSql & " AND ResLoc = ResVis"

            rsAux = New ADODB.Recordset
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not rsAux.EOF

                ' oRow(0) is the row found for the team; PJ grows by every tagged count before the
                ' tag picks the detailed columns.
                oRow(0).Item("PJ") += rsAux.Fields("NPJ").Value

                LV = Trim(rsAux.Fields("LV").Value)
                If LV = "GL" Then
                    oRow(0).Item("PJC") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PG") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PGC") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    oRow(0).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    oRow(0).Item("GF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GFC") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GC") += rsAux.Fields("NGC").Value
                    oRow(0).Item("GCC") += rsAux.Fields("NGC").Value
                ElseIf LV = "GV" Then
                    oRow(0).Item("PJF") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PG") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PGF") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    oRow(0).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pGanar
                    oRow(0).Item("GF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GFF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GC") += rsAux.Fields("NGC").Value
                    oRow(0).Item("GCF") += rsAux.Fields("NGC").Value
                ElseIf LV = "PL" Then
                    oRow(0).Item("PJC") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PP") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PPC") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    oRow(0).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    oRow(0).Item("GF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GFC") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GC") += rsAux.Fields("NGC").Value
                    oRow(0).Item("GCC") += rsAux.Fields("NGC").Value
                ElseIf LV = "PV" Then
                    oRow(0).Item("PJF") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PP") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PPF") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    oRow(0).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pPerder
                    oRow(0).Item("GF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GFF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GC") += rsAux.Fields("NGC").Value
                    oRow(0).Item("GCF") += rsAux.Fields("NGC").Value
                ElseIf LV = "EL" Then
                    oRow(0).Item("PJC") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PE") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PEC") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    oRow(0).Item("PuntosC") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    oRow(0).Item("GF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GFC") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GC") += rsAux.Fields("NGC").Value
                    oRow(0).Item("GCC") += rsAux.Fields("NGC").Value
                ElseIf LV = "EV" Then
                    oRow(0).Item("PJF") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PE") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("PEF") += rsAux.Fields("NPJ").Value
                    oRow(0).Item("Puntos") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    oRow(0).Item("PuntosF") += rsAux.Fields("NPJ").Value * strClf.pEmpatar
                    oRow(0).Item("GF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GFF") += rsAux.Fields("NGF").Value
                    oRow(0).Item("GC") += rsAux.Fields("NGC").Value
                    oRow(0).Item("GCF") += rsAux.Fields("NGC").Value
                End If

                rsAux.MoveNext()
            End While

            rsAux.Close()
            rsAux = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns a comma-separated opponent list for idEquipo, chosen by iTipoRiVal: 1 gives the
    ''' other teams of group sGrupo in ClasificacionTmp, 2 every other team in ClasificacionTmp, 3
    ''' the teams it met in phase idFase according to Calendario. Any other value returns an empty
    ''' string.
    ''' </summary>
    Function GetRivalesDeUnaFase(idCompe As Integer, idEquipo As Integer, idFase As Short, sGrupo As String, iTipoRiVal As Short) As String
        'para imitar al selectro Edimburgo obtener los rivales de una fase

        Dim idx As Short
        Dim rsAux As ADODB.Recordset
        Dim aRows() As DataRow
        Dim szSqlFilter As String
        Dim szEquipos As String
        Dim sSql As String
        Dim TbAux As DataTable = DsClasificacion.Tables("ClasificacionTmp")

        szEquipos = ""


        Select Case iTipoRiVal
            Case 1

                szSqlFilter = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo = '" & Trim(sGrupo) & "'"
                szSqlFilter = szSqlFilter & " AND idEquipo <> " & Trim(idEquipo)

                szEquipos = ""
                aRows = TbAux.Select(szSqlFilter)

                For idx = 0 To UBound(aRows)
                    If szEquipos = "" Then
                        szEquipos = Trim(aRows(idx).Item("idEquipo"))
                    Else
                        szEquipos = szEquipos & "," & Trim(aRows(idx).Item("idEquipo"))
                    End If
                Next

            Case 2

                szSqlFilter = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(idEquipo)

                szEquipos = ""
                aRows = TbAux.Select(szSqlFilter)

                For idx = 0 To UBound(aRows)
                    If szEquipos = "" Then
                        szEquipos = Trim(aRows(idx).Item("idEquipo"))
                    Else
                        szEquipos = szEquipos & "," & Trim(aRows(idx).Item("idEquipo"))
                    End If
                Next

            Case 3

                ' Type 3 joins opponents the team visited with those it hosted. UNION ALL keeps an
                ' opponent met on both sides twice, for example "7,7", which is harmless inside
                ' IN(...). The first half filters on the idCompe argument and the second on
                ' strCompe.idCompe, so both must name the same competition.
                sSql = "SELECT DISTINCT idLoc as idEq, Grupo as Gr FROM Calendario"
                sSql = sSql _
                                & " WHERE idCompe =" & Trim(idCompe)
                sSql = sSql & " AND idLoc > 0 "
                sSql = sSql & " AND idLoc <> " & Trim(idEquipo)
                sSql = sSql & " AND CodFase = " & Trim(idFase)
                sSql = sSql & " AND idVis =  " & Trim(idEquipo)
                sSql = sSql _
                                & " UNION ALL " _
                                & "SELECT DISTINCT idVis as idEq, Grupo as Gr FROM Calendario"
                sSql = sSql _
                                & " WHERE idCompe =" & Trim(strCompe.idCompe)
                sSql = sSql & " AND idVis > 0"
                sSql = sSql & " AND idVis <> " & Trim(idEquipo)
                sSql = sSql & " AND CodFase = " & Trim(idFase)
                sSql = sSql & " AND idLoc =  " & Trim(idEquipo)

                rsAux = New ADODB.Recordset

                szEquipos = ""

                rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rsAux.EOF = False

                    If szEquipos = "" Then
                        szEquipos = Trim(rsAux.Fields("idEq").Value)
                    Else
                        szEquipos = szEquipos & "," & Trim(rsAux.Fields("idEq").Value)
                    End If


                    rsAux.MoveNext()
                End While

                rsAux.Close()
                rsAux = Nothing


        End Select


        Return szEquipos

    End Function

    ''' <summary>
    ''' Sums Puntos and Goles of every sanction row for the team (idTipoItem 2) in phase idFase up
    ''' to and including matchday idJornada. Returns the point total and passes the goal total
    ''' through GolesContra, reset to 0 first; no rows give 0 and 0. Example: sanctions (3 points, 0
    ''' goals) and (1 point, 2 goals) return 4 with GolesContra 2.
    ''' </summary>
    Function GetPuntosSancion(idCompe As Integer, idEquipo As Integer, idFase As Short, idJornada As Short, ByRef GolesContra As Integer) As Integer
        'Buscar puntos erditods en la sancion y sumarlos a gc
        Dim sSql As String
        Dim rsAux As ADODB.Recordset

        GetPuntosSancion = 0
        GolesContra = 0

        sSql = "SELECT Puntos, Goles FROM Sanciones"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND idTipoItem = 2"
        sSql = sSql & " AND idItem = " & Trim(idEquipo)
        sSql = sSql & " AND CodFase = " & Trim(idFase)
        'Se actualiza desde la ultima jornada pendiente
        sSql = sSql & " AND Jornada <= " & Trim(idJornada)

        rsAux = New ADODB.Recordset
        rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rsAux.EOF

            GetPuntosSancion += rsAux.Fields("Puntos").Value
            GolesContra += rsAux.Fields("Goles").Value
            rsAux.MoveNext()
        End While
        rsAux.Close()
        rsAux = Nothing

    End Function

    ''' <summary>
    ''' Builds the DataTable.Select filter that finds the teams tied with wRow: same competition and
    ''' group, a different idEquipo, and equal values on the keys chosen by strClf.iTipoClf. sOrder
    ''' is set ByRef to Puesto in every case, so callers receive partners in current position order.
    ''' </summary>
    Function GetSentenciaSqlDeEmpate(TableName As String, wRow As DataRow, ByRef sOrder As String) As String

        Dim sqlEmpate As String

        sqlEmpate = ""
        sOrder = ""

        ' Types 11 and 8, 9, 14 tie on Puntos, goal difference and goals scored; type 10 on Puntos
        ' and goal difference; type 18 on games won and played; types 12, 15, 17, 19, 23, 27, 31,
        ' 32 and all others on Puntos alone.
        Select Case strClf.iTipoClf

            Case 11

                sqlEmpate = "idCompe = " & Trim(strCompe.idCompe)
                sqlEmpate = sqlEmpate & " AND Puntos = " & Trim(wRow("Puntos"))
                ' wRow's difference is computed from GF and GC here but compared with the stored
                ' GF_GC column of the other rows, so GF_GC has to be filled in the table already.
                ' Example: GF 30 and GC 22 yield GF_GC = 8.
                sqlEmpate = sqlEmpate & " AND GF_GC = " & Trim(wRow("GF") - wRow("GC"))
                sqlEmpate = sqlEmpate & " AND GF = " & Trim(wRow("GF"))

                sqlEmpate = sqlEmpate & " AND idEquipo <> " & Trim(wRow("idEquipo"))
                ' Grupo is compared as quoted text, so rows with an empty group tie only with
                ' other empty-group rows.
                sqlEmpate = sqlEmpate & " AND Grupo = '" & Trim(wRow("Grupo")) & "'"

                sOrder = "Puesto"

            Case 10

                sqlEmpate = "idCompe = " & Trim(strCompe.idCompe)
                sqlEmpate = sqlEmpate & " AND Puntos = " & Trim(wRow("Puntos"))
                sqlEmpate = sqlEmpate & " AND GF_GC = " & Trim(wRow("GF") - wRow("GC"))

                sqlEmpate = sqlEmpate & " AND idEquipo <> " & Trim(wRow("idEquipo"))
                sqlEmpate = sqlEmpate & " AND Grupo = '" & Trim(wRow("Grupo")) & "'"

                sOrder = "Puesto"
            Case 8, 9, 14

                sqlEmpate = "idCompe = " & Trim(strCompe.idCompe)
                sqlEmpate = sqlEmpate & " AND Puntos = " & Trim(wRow("Puntos"))
                sqlEmpate = sqlEmpate & " AND idEquipo <> " & Trim(wRow("idEquipo"))
                sqlEmpate = sqlEmpate & " AND Grupo = '" & Trim(wRow("Grupo")) & "'"

                sqlEmpate = sqlEmpate & " AND GF_GC  = " & Trim(wRow("GF") - wRow("GC"))
                sqlEmpate = sqlEmpate & " AND GF  = " & Trim(wRow("GF"))

                sOrder = "Puesto"
            Case 12, 15, 17, 19, 23, 27, 31, 32

                sqlEmpate = "idCompe = " & Trim(strCompe.idCompe) & " AND Puntos = " & Trim(wRow("Puntos"))

                sqlEmpate = sqlEmpate & " AND idEquipo <> " & Trim(wRow("idEquipo"))
                sqlEmpate = sqlEmpate & " AND Grupo = '" & Trim(wRow("Grupo")) & "'"

                sOrder = "Puesto"

            Case 18
                sqlEmpate = "idCompe = " & Trim(strCompe.idCompe)
                sqlEmpate = sqlEmpate & " AND PG = " & Trim(wRow("PG"))
                sqlEmpate = sqlEmpate & " AND PJ = " & Trim(wRow("PJ"))
                sqlEmpate = sqlEmpate & " AND idEquipo <> " & Trim(wRow("idEquipo"))
                sqlEmpate = sqlEmpate & " AND Grupo = '" & Trim(wRow("Grupo")) & "'"
                sOrder = "Puesto"

            Case Else
                sqlEmpate = "idCompe = " & Trim(strCompe.idCompe)
                sqlEmpate = sqlEmpate & " AND Puntos = " & Trim(wRow("Puntos"))
                sqlEmpate = sqlEmpate & " AND idEquipo <> " & Trim(wRow("idEquipo"))
                sqlEmpate = sqlEmpate & " AND Grupo = '" & Trim(wRow("Grupo")) & "'"
                sOrder = "Puesto"

        End Select

        Return sqlEmpate

    End Function

    ''' <summary>
    ''' Returns the trimmed team name from Equipos, or an empty string for tennis competitions, an
    ''' unknown id or any database error.
    ''' </summary>
    Function GetNbEquipo(idEquipo As String) As String

        If strCompe.idDeporte = DEP_TENIS_MAS Or strCompe.idDeporte = DEP_TENIS_FEM Or strCompe.idDeporte = DEP_TENIS_MIX Then
            Return ""
        End If

        GetNbEquipo = ""
        Dim rsAux As ADODB.Recordset
        Dim sSql As String

        ' Val then Str turns the text id into a number, so a non-numeric id becomes 0; Trim
        ' removes the leading space Str puts before positive numbers.
        sSql = "SELECT nbEquipo FROM Equipos WHERE idEquipo = " & Trim(Str(Val(idEquipo)))
        rsAux = New ADODB.Recordset

        Try
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rsAux.EOF = False Then
                GetNbEquipo = Trim(rsAux.Fields("nbEquipo").Value)
            End If
            rsAux.Close()
            rsAux = Nothing
        Catch ex As Exception
            GetNbEquipo = ""
        End Try

    End Function

    ''' <summary>
    ''' For tennis tables, fills GTF with games won and GTC with games lost over every match of the
    ''' team in phase strClf.iCodFase, with one pair of GetNJuegosGanadosPerdidos calls per row.
    ''' </summary>
    Sub TenisGetJuegos(szTabla As String)

        Dim idx As Short
        Dim aRows() As DataRow
        Dim szSqlFilter As String
        Dim TbAux As DataTable

        szSqlFilter = ""

        TbAux = DsClasificacion.Tables(szTabla)
        szSqlFilter = "idCompe = " & Trim(strCompe.idCompe)
        aRows = TbAux.Select(szSqlFilter)

        For idx = 0 To UBound(aRows)
            aRows(idx).Item("GTF") = GetNJuegosGanadosPerdidos(aRows(idx).Item("idEquipo"), strClf.iCodFase, 1)
            aRows(idx).Item("GTC") = GetNJuegosGanadosPerdidos(aRows(idx).Item("idEquipo"), strClf.iCodFase, 0)
        Next

    End Sub

    ''' <summary>
    ''' Adds up the five per-set columns for idEquipo over every match in phase idFase:
    ''' idFavorContra 1 reads the team's own side (ResL* when hosting, ResV* when visiting), any
    ''' other value the opponent's side. No state filter applies, so matches in any idEstado count.
    ''' The total is returned as text; on any error it is logged and the result is "0".
    ''' </summary>
    Function GetNJuegosGanadosPerdidos(idEquipo As Integer, idFase As Short, idFavorContra As Short) As String


        Dim sSql As String
        Dim rsAux As ADODB.Recordset

        Try

            GetNJuegosGanadosPerdidos = CStr(0)

            If idFavorContra = 1 Then
                sSql = "SELECT ResL1  as RES1, ResL2  as RES2, ResL3   as RES3, ResL4   as RES4, ResL5 as RES5 FROM Calendario"
            Else
                sSql = "SELECT ResV1 as RES1, ResV2  as RES2, ResV3  as RES3, ResV4  as RES4, ResV5  as RES5 FROM Calendario"
            End If

            sSql = sSql _
                & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND  CodFase = " & Trim(idFase)

            rsAux = New ADODB.Recordset
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' The String accumulator and the field values are added as numbers through late
            ' binding, then stored back as text. Example: a hosted match won 6-4, 3-6, 6-2 with
            ' sets 4 and 5 at 0 adds 15 games won.
            While Not rsAux.EOF

                'Calculos sencillos
                GetNJuegosGanadosPerdidos = GetNJuegosGanadosPerdidos + rsAux.Fields("RES1").Value + rsAux.Fields("RES2").Value _
                                + rsAux.Fields("RES3").Value + rsAux.Fields("RES4").Value + rsAux.Fields("RES5").Value

                rsAux.MoveNext()
            End While
            rsAux.Close()
            rsAux = Nothing


            'Leer los partidos como visitante

            If idFavorContra = 1 Then
                ' Visiting matches swap the columns: for idFavorContra 1 the team's own games now
                ' sit in ResV*.
                sSql = "SELECT ResV1 as RES1, ResV2  as RES2, ResV3  as RES3, ResV4  as RES4, ResV5  as RES5 FROM Calendario"
            Else
                sSql = "SELECT ResL1  as RES1, ResL2  as RES2, ResL3   as RES3, ResL4   as RES4, ResL5 as RES5 FROM Calendario"
            End If

            sSql = sSql _
                & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND  CodFase = " & Trim(idFase)

            rsAux = New ADODB.Recordset
            rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not rsAux.EOF
                'Calculos sencillos
                GetNJuegosGanadosPerdidos = GetNJuegosGanadosPerdidos + rsAux.Fields("RES1").Value + rsAux.Fields("RES2").Value _
                                + rsAux.Fields("RES3").Value + rsAux.Fields("RES4").Value + rsAux.Fields("RES5").Value

                rsAux.MoveNext()
            End While
            rsAux.Close()
            rsAux = Nothing

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            GetNJuegosGanadosPerdidos = CStr(0)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns comma-separated ids of the teams other than idEquipo with PuestoC below 9 in the
    ''' stored Clasificacion table at the previous matchday, within group codes 11 to 19 for
    ''' conference "E" or 21 to 29 for any other value. Ids come out in PuestoC order.
    ''' </summary>
    Function NBA_GetRivalesPlayOff(Jornada As Short, idEquipo As Integer, sConferencia As String) As String

        Dim rsAux As ADODB.Recordset
        Dim sJornadas As String

        NBA_GetRivalesPlayOff = ""

        If sConferencia = "E" Then
            ' Group codes are quoted, so they compare as text against Grupo.
            sJornadas = "'11', '12', '13', '14','15', '16', '17', '18', '19'"
        Else
            sJornadas = "'21', '22', '23', '24','25', '26', '27', '28', '29'"
        End If

        Dim sSql As String = "SELECT idEquipo FROM Clasificacion "

        sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe) & " AND Grupo IN (" & sJornadas & ")"
        ' Standings of the previous matchday are read. Example: Jornada 50 reads the stored rows
        ' of Jornada 49, and Jornada 1 reads matchday 0.
        sSql = sSql & " AND Jornada = " & Trim(Jornada - 1)
        sSql = sSql & " AND PuestoC < 9 AND idEquipo <>  " & Trim(idEquipo)
        sSql = sSql & " ORDER By PuestoC"

        rsAux = New ADODB.Recordset
        rsAux.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        While Not rsAux.EOF
            If NBA_GetRivalesPlayOff = "" Then
                NBA_GetRivalesPlayOff = Trim(rsAux.Fields("idEquipo").Value)
            Else
                NBA_GetRivalesPlayOff = NBA_GetRivalesPlayOff & "," & Trim(rsAux.Fields("idEquipo").Value)
            End If
            rsAux.MoveNext()
        End While
        rsAux.Close()
        rsAux = Nothing

    End Function

End Module

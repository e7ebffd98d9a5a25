''' <summary>
''' Builds standings in the shared DsClasificacion DataSet from match results read over ODBC, with
''' the global strCompe, strClf and Datos_Param as shared state. BuscarFaseJornada fixes
''' strClf.iCodFase and strClf.iJorFin. GetEquiposFromCalendario then fills a table with one row per
''' team, and Clf_CalculosGenerales adds matches, wins, draws, losses, goals, points and sanctions
''' to those rows. Clf_CalculosGenerales only updates rows that already exist, so it must run after
''' them. Ties are broken by ClasificacionGolAverage or its Selecciones twin, which copy each tied
''' block into a ClasificacionTmpN table, re-rank it through DeshacerEmpate on head-to-head results
''' and write the positions back, recursing while partial ties remain. Most queries share one state
''' filter: idEstado 7 only when Datos_Param.iClfFin is Confirmado, otherwise any state from 1 to 7.
''' </summary>
Module Mdl_Calculos
    ''' <summary>
    ''' Dada una fase se cacular la primera jornada donde un equipo ha de jugar algun partido
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscarFaseJornada() As Integer
        ' Returns 0 when a phase and jornada range are usable and 100 when they are not. The
        ' chosen values are left in strClf.iCodFase and strClf.iJorFin, where the later
        ' calculations read them. A failed query is logged and returns this 0 without setting the
        ' fields that come after it.
        BuscarFaseJornada = 0

        Dim wRowList As DataTable
        Dim wdB As Odbc.OdbcDataAdapter
        Dim szSql As String

        'Davis se trata a parte por que hay id = 0 es deecir 6 equipos estan sin jugar partidos
        Select Case strCompe.idTipoCompe
            ' Type 11 reads CalendarioDavis. Every other type runs the same steps against
            ' Calendario, so a change to one branch usually has to be mirrored in the other.
            Case 11
                ' A phase of 0 in Datos_Param asks the code to choose one: the lowest CodFase that
                ' has at least one match in the accepted states. Any other value is used as given.
                If Datos_Param.iCodFase = 0 Then
                    szSql = "SELECT ifnull(MIN(CodFase), 0) as CodFase FROM CalendarioDavis"
                    szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)

                    ' State filter shared across the module: with Confirmado only idEstado 7
                    ' counts, otherwise states 1 to 7. Rows in state 0 never count either way.
                    If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                        szSql = szSql & " AND idEstado = 7"
                    Else
                        szSql = szSql & " AND idEstado > 0"
                        szSql = szSql & " AND idEstado <= 7"
                    End If

                    wRowList = New DataTable
                    wdB = New Odbc.OdbcDataAdapter(szSql, odbcMySQL)
                    Try
                        wdB = New Odbc.OdbcDataAdapter(szSql, odbcMySQL)
                        wdB.Fill(wRowList)
                    Catch ex As Exception
                        Call WriteLog(ex.ToString)
                        Exit Function
                    End Try

                    ' MIN wrapped in IFNULL always returns one row, so a competition with no match
                    ' in the accepted states yields CodFase 0 here. The Else is only a fallback.
                    If wRowList.Rows.Count > 0 Then
                        strClf.iCodFase = wRowList.Rows(0).Item("CodFase")
                    Else
                        strClf.iCodFase = 0
                    End If

                    wdB.Dispose()
                    wdB = Nothing

                    wRowList = Nothing

                Else
                    strClf.iCodFase = Datos_Param.iCodFase
                End If

                ' When no phase was found (0), the type check is skipped. GetTipoFase also loads
                ' strClf.TipoFase and strClf.nJornadas, which CheckIfSegundaVuelta and
                ' CheckIfUltimaJornada read later. Any phase type other than 3 ends the function
                ' with 100.
                If strClf.iCodFase <> 0 Then
                    If GetTipoFase(strCompe.idCompe, strClf.iCodFase) <> 3 Then
                        BuscarFaseJornada = 100
                        Exit Function
                    End If
                End If

                ' A jornada of 0 asks for the last jornada of this phase with a match in the
                ' accepted states. For example, results entered up to jornada 12 of phase 2 give
                ' iJorFin 12. With no such match the MAX yields 0.
                If Datos_Param.iJorFin = 0 Then
                    szSql = "SELECT ifnull(MAX(Jornada), 0) as Jor FROM CalendarioDavis"
                    szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)

                    If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                        szSql = szSql & " AND idEstado = 7"
                    Else
                        szSql = szSql & " AND idEstado > 0"
                        szSql = szSql & " AND idEstado <= 7"
                    End If

                    Try
                        wRowList = New DataTable
                        wdB = New Odbc.OdbcDataAdapter(szSql, odbcMySQL)
                        wdB.Fill(wRowList)

                    Catch ex As Exception
                        Call WriteLog(ex.ToString)
                        Exit Function
                    End Try

                    If wRowList.Rows.Count > 0 Then
                        strClf.iJorFin = wRowList.Rows(0).Item("Jor")
                    Else
                        strClf.iJorFin = 0
                    End If

                    wdB.Dispose()
                    wdB = Nothing
                    wRowList = Nothing

                Else
                    ' An explicit end jornada is taken as given, even if no match of that jornada
                    ' has been played yet.
                    strClf.iJorFin = Datos_Param.iJorFin
                End If



            Case Else
                ' Same lowest-phase lookup as the type 11 branch, read from Calendario.
                If Datos_Param.iCodFase = 0 Then
                    szSql = "SELECT ifnull(MIN(CodFase), 0) as CodFase FROM Calendario"
                    szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)

                    If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                        szSql = szSql & " AND idEstado = 7"
                    Else
                        szSql = szSql & " AND idEstado > 0"
                        szSql = szSql & " AND idEstado <= 7"
                    End If

                    Try
                        wRowList = New DataTable
                        wdB = New Odbc.OdbcDataAdapter(szSql, odbcMySQL)
                        wdB.Fill(wRowList)
                    Catch ex As Exception
                        Call WriteLog(ex.ToString)
                        Exit Function
                    End Try

                    If wRowList.Rows.Count > 0 Then
                        strClf.iCodFase = wRowList.Rows(0).Item("CodFase")
                    Else
                        strClf.iCodFase = 0
                    End If

                    wdB.Dispose()
                    wdB = Nothing
                    wRowList = Nothing

                Else
                    strClf.iCodFase = Datos_Param.iCodFase
                End If

                ' Same phase-type gate as above: only type 3 lets the calculation continue.
                If strClf.iCodFase <> 0 Then
                    If GetTipoFase(strCompe.idCompe, strClf.iCodFase) <> 3 Then
                        BuscarFaseJornada = 100
                        Exit Function
                    End If
                End If

                ' Same last-jornada lookup as above, restricted to the chosen phase in Calendario.
                If Datos_Param.iJorFin = 0 Then
                    szSql = "SELECT ifnull(MAX(Jornada), 0) as Jor FROM Calendario"
                    szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)

                    If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                        szSql = szSql & " AND idEstado = 7"
                    Else
                        szSql = szSql & " AND idEstado > 0"
                        szSql = szSql & " AND idEstado <= 7"
                    End If

                    Try
                        wRowList = New DataTable
                        wdB = New Odbc.OdbcDataAdapter(szSql, odbcMySQL)
                        wdB.Fill(wRowList)

                    Catch ex As Exception
                        Call WriteLog(ex.ToString)
                        Exit Function
                    End Try

                    If wRowList.Rows.Count > 0 Then
                        strClf.iJorFin = wRowList.Rows(0).Item("Jor")
                    Else
                        strClf.iJorFin = 0
                    End If

                    wdB.Dispose()
                    wdB = Nothing
                    wRowList = Nothing

                Else
                    strClf.iJorFin = Datos_Param.iJorFin
                End If

        End Select

        ' Compares the requested start jornada with the end just chosen. For example, iJorIni 5
        ' against a last played jornada of 4 returns 100. This reads Datos_Param.iJorIni, not
        ' strClf.iJorIni.
        If Datos_Param.iJorIni > strClf.iJorFin Then BuscarFaseJornada = 100

    End Function
    ''' <summary>
    ''' Dada una competicion y fase obtiene el tipo de fase
    ''' </summary>
    ''' <param name="idCompe"></param>
    ''' <param name="iCodFase"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTipoFase(ByVal idCompe As Integer, ByVal iCodFase As Short) As Short
        ' Reads TFases and NJornadas for one competition and phase from CompeticionesFases, stores
        ' both in strClf and returns TFases. A missing row or an exception sets all three to 0. A
        ' failed Fill is logged and returns 0, but leaves strClf.TipoFase and strClf.nJornadas as
        ' they were.
        Dim wRowList As New DataTable
        Dim szSql As String
        Dim wdB As Odbc.OdbcDataAdapter

        Try
            GetTipoFase = 0

            szSql = "SELECT TFases, NJornadas FROM CompeticionesFases"
            szSql = szSql & " WHERE idCompe = " & Trim(idCompe)
            szSql = szSql & " AND CodFase =" & Trim(iCodFase)

            Try
                wRowList = New DataTable
                wdB = New Odbc.OdbcDataAdapter(szSql, odbcMySQL)
                wdB.Fill(wRowList)
            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Function
            End Try

            If wRowList.Rows.Count > 0 Then

                ' nJornadas stored here is the value CheckIfSegundaVuelta and CheckIfUltimaJornada
                ' compare against. It stays in strClf until the next call.
                strClf.TipoFase = wRowList.Rows(0).Item("TFases")
                strClf.nJornadas = wRowList.Rows(0).Item("NJornadas")
                GetTipoFase = strClf.TipoFase

            Else
                strClf.TipoFase = 0
                strClf.nJornadas = 0
                GetTipoFase = 0
            End If

            wdB.Dispose()
            wdB = Nothing

            wRowList = Nothing

        Catch ex As Exception
            strClf.TipoFase = 0
            strClf.nJornadas = 0
            GetTipoFase = 0
        End Try

    End Function

    Public Function GetEquiposFromCalendario(ByVal szTabla As String) As Integer
        ' Rebuilds the table named szTabla with one row per distinct team found in the calendar
        ' for the working phase. Returns 0, or -1000 when building the rows throws. A failed query
        ' is logged and returns 0 with the table left as it was.
        GetEquiposFromCalendario = 0

        Dim wSql As String
        Dim wRowList As New DataTable
        Dim wdB As Odbc.OdbcDataAdapter
        Dim wRow As DataRow
        Dim wTable As DataTable
        Dim iFase As Short
        Dim k As Integer

        wTable = DsClasificacion.Tables(szTabla)

        ' For competition type 2 with no phase chosen, the phase comes from GetFaseMasAlta. Every
        ' other case uses strClf.iCodFase, which can be 0, so only matches stored with CodFase 0
        ' would be found.
        If strCompe.idTipoCompe = 2 Then
            If strClf.iCodFase = 0 Then
                iFase = GetFaseMasAlta()
            Else
                iFase = strClf.iCodFase
            End If
        Else
            iFase = strClf.iCodFase
        End If

        Try
            Select Case strCompe.idTipoCompe

                ' Type 4 takes each team's group from Equipos.Grupo instead of the calendar row.
                ' UNION, unlike UNION ALL, drops duplicate rows, so a team seen at home and away
                ' with the same group appears once.
                Case 4
                    wSql = "SELECT DISTINCT CAL.idLoc as idEq, EQ.Grupo as Gr, 0 as idDobles  FROM Calendario CAL, Equipos EQ"
                    wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    wSql = wSql & " AND idLoc > 0"
                    wSql = wSql & " AND CodFase = " & Trim(iFase)
                    wSql = wSql & " AND EQ.idEquipo = CAL.idLoc"

                    wSql = wSql & " UNION "

                    wSql = wSql & "SELECT DISTINCT CAL.idVis as idEq, EQ.Grupo as Gr, 0 as idDobles  FROM Calendario CAL, Equipos EQ"
                    wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    wSql = wSql & " AND idVis > 0"
                    wSql = wSql & " AND CodFase = " & Trim(iFase)
                    wSql = wSql & " AND EQ.idEquipo = CAL.idVis"

                Case Else
                    Select Case strCompe.idDeporte

                        ' For sport ids 12, 112 and 212 the group and a pair id
                        ' (idEquipoLoc/idEquipoVis) come straight from the calendar row. A
                        ' non-zero pair id later replaces the player id as the row's idEquipo.
                        Case 12, 112, 212
                            'Tenis y otros deportes individuales (damas)
                            wSql = ""
                            wSql = wSql & "SELECT DISTINCT idLoc as idEq, Grupo as Gr, idEquipoLoc as idDobles"
                            wSql = wSql & " FROM Calendario"
                            wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                            wSql = wSql & " AND idLoc > 0"
                            wSql = wSql & " AND CodFase = " & Trim(iFase)

                            wSql = wSql & " UNION "

                            wSql = wSql & "SELECT DISTINCT idVis as idEq, Grupo as Gr, idEquipoVis as idDobles"
                            wSql = wSql & " FROM Calendario"
                            wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                            wSql = wSql & " AND idVis > 0"
                            wSql = wSql & " AND CodFase = " & Trim(iFase)

                        Case Else
                            Select Case strClf.iTipoClf

                                ' Only the home side is read for classification type 20, so a team
                                ' that appears only as visitor in this phase gets no row.
                                Case 20
                                    ' Cuando es un campeonato de golf, puede que el Calendario NO está organizado por grupos
                                    'Con el puente usamos un campo grupo y tendremos todos los equipos en un solo grupo
                                    wSql = ""
                                    ' The join with Equipos keeps only calendar sides that exist
                                    ' in Equipos, while the group still comes from the calendar
                                    ' row.
                                    wSql = wSql & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    wSql = wSql & " FROM Calendario CAL, Equipos EQ"
                                    wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    wSql = wSql & " AND idLoc > 0"
                                    wSql = wSql & " AND CodFase = " & Trim(iFase)
                                    wSql = wSql & " AND EQ.idEquipo = CAL.idLoc"

                                Case Else
                                    wSql = ""
                                    ' Default case: home and away sides are combined with UNION,
                                    ' so each team and group pair appears once. A team listed
                                    ' under two groups would get two rows.
                                    wSql = wSql & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    wSql = wSql & " FROM Calendario CAL, Equipos EQ"
                                    wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    wSql = wSql & " AND idLoc > 0"
                                    wSql = wSql & " AND CodFase = " & Trim(iFase)
                                    wSql = wSql & " AND EQ.idEquipo = CAL.idLoc"

                                    wSql = wSql & " UNION "

                                    wSql = wSql & "SELECT DISTINCT CAL.idVis as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    wSql = wSql & " FROM Calendario CAL, Equipos EQ"
                                    wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    wSql = wSql & " AND idVis > 0"
                                    wSql = wSql & " AND CodFase = " & Trim(iFase)
                                    wSql = wSql & " AND EQ.idEquipo = CAL.idVis"
                            End Select
                    End Select
            End Select

            Try
                wRowList = New DataTable
                wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                wdB.Fill(wRowList)
            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Function
            End Try
            wdB.Dispose()
            wdB = Nothing

            wTable = DsClasificacion.Tables(szTabla)
            ' Clearing drops rows from any earlier run, so Clf_CalculosGenerales, which adds onto
            ' existing values, starts from freshly initialized rows.
            wTable.Clear()

            For k = 0 To wRowList.Rows.Count - 1
                wRow = wTable.NewRow
                InicializarRow(wRow)
                wRow.Item("idCompe") = strCompe.idCompe

                ' For example, a row with idEq 40 and idDobles 0 stores 40. With idDobles 7 it
                ' stores 7 and, in debug mode, an empty name.
                If wRowList.Rows(k).Item("idDobles") = 0 Then
                    wRow.Item("idEquipo") = wRowList.Rows(k).Item("idEq")
                    ' Looking up the name costs one extra query per team and only happens when
                    ' Datos_Param.idDebug is 1.
                    If Datos_Param.idDebug = 1 Then wRow.Item("nbEquipo") = GetNbEquipo(wRowList.Rows(k).Item("idEq"))
                Else
                    If Datos_Param.idDebug = 1 Then wRow.Item("nbEquipo") = ""
                    wRow.Item("idEquipo") = wRowList.Rows(k).Item("idDobles")
                End If

                ' Each row records the phase actually used, which may come from GetFaseMasAlta,
                ' and the end jornada held in strClf.
                wRow.Item("CodFase") = iFase
                wRow.Item("Jornada") = strClf.iJorFin

                ' A NULL group becomes an empty string. This matters because the tie filters in
                ' GetSentenciaSqlDeEmpate compare Grupo as quoted text.
                If Not IsDBNull(wRowList.Rows(k).Item("Gr")) Then
                    wRow.Item("Grupo") = Trim(wRowList.Rows(k).Item("Gr"))
                Else
                    wRow.Item("Grupo") = ""
                End If

                wTable.Rows.Add(wRow)
            Next
            wRowList = Nothing

        Catch ex As Exception
            GetEquiposFromCalendario = -1000
            Call WriteLog(ex.ToString)
            Exit Function
        End Try

    End Function

    Public Function Clf_CalculosGenerales(ByVal szTabla As String, ByVal iCodFase As Short, ByVal iJorInicial As Short, ByVal iJorFinal As Short) As Integer
        ' Adds match results to every row of szTabla for the current competition. The phase and
        ' jornada range come from strClf.iCodFase, strClf.iJorIni and strClf.iJorFin; the four
        ' parameters after szTabla are not read. Returns 0, or -10000 when an exception escapes. A
        ' failed query is logged and returns 0 after the teams already processed have been
        ' updated.
        Clf_CalculosGenerales = 0

        Dim wSql As String
        Dim wTable As DataTable
        Dim IDX As Integer, Inner_Idx As Integer
        Dim wRowList As DataTable
        Dim wdBOdbc As Odbc.OdbcDataAdapter
        Dim wSelect() As DataRow
        Dim wFromTable As String, wEqLoc As String, wEqVis As String

        wTable = DsClasificacion.Tables(szTabla)

        ' Chooses the table and the columns that identify the home and away side. Type 11 uses
        ' CalendarioDavis. Division 2 of sports 12, 112 and 212 matches on idEquipoLoc/idEquipoVis
        ' instead of idLoc/idVis.
        Select Case strCompe.idTipoCompe

            Case 11
                wFromTable = "CalendarioDavis"
                wEqLoc = "idLoc"
                wEqVis = "idVis"

            Case Else
                wFromTable = "Calendario"

                Select Case strCompe.idDeporte

                    Case 12, 112, 212
                        If strCompe.Division = 2 Then
                            wEqLoc = "idEquipoLoc"
                            wEqVis = "idEquipoVis"
                        Else
                            wEqLoc = "idLoc"
                            wEqVis = "idVis"
                        End If

                    Case Else
                        wEqLoc = "idLoc"
                        wEqVis = "idVis"
                End Select
        End Select

        Try
            wSql = "idCompe = " & Trim(strCompe.idCompe)
            ' Works only on rows already in the table and adds to their current values. Running it
            ' twice on the same rows doubles every total.
            wSelect = wTable.Select(wSql)

            ' One query per team with six UNION ALL branches tagged PL, PV, GL, GV, EL and EV:
            ' lost, won or drawn, each at home or away. Each branch is an aggregate without GROUP
            ' BY, so it returns exactly one row, with count 0 and sums 0 when nothing matches.
            For IDX = 0 To UBound(wSelect)
                'Partidos jugados por el equipo de LOCAL
                wSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & wFromTable
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND " & wEqLoc & " = " & Trim(wSelect(IDX).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                ' Home loss: the team's own score ResLoc is below the visitor's. The away branches
                ' swap ResLoc and ResVis in their SUMs, so NGF is always the team's own score and
                ' NGC the opponent's.
                wSql = wSql & " AND ResLoc < ResVis"

                wSql = wSql & " UNION ALL "

                'Partidos jugados por el equipo de VISITANTE
                wSql = wSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & wFromTable
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND " & wEqVis & " = " & Trim(wSelect(IDX).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                ' Away loss: the home side scored more.
                wSql = wSql & " AND ResLoc > ResVis"

                wSql = wSql & " UNION ALL "

                'Partidos ganados por el equipo de LOCAL
                wSql = wSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & wFromTable
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND " & wEqLoc & " = " & Trim(wSelect(IDX).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                ' Home win: the team, as home side, scored more.
                wSql = wSql & " AND ResLoc > ResVis"

                wSql = wSql & " UNION ALL "

                'Partidos ganados por el equipo de VISITANTE
                wSql = wSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & wFromTable
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND " & wEqVis & " = " & Trim(wSelect(IDX).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                ' Away win: the home side scored less.
                wSql = wSql & " AND ResLoc < ResVis"

                wSql = wSql & " UNION ALL "

                'Partidos empatados por el equipo de LOCAL
                wSql = wSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & wFromTable
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND " & wEqLoc & " = " & Trim(wSelect(IDX).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                ' Draws at home and away both test ResLoc = ResVis. Only the column that
                ' identifies the team differs.
                wSql = wSql & " AND ResLoc = ResVis"

                wSql = wSql & " UNION ALL "

                'Partidos empatados por el equipo de VISITANTE
                wSql = wSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & wFromTable
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND " & wEqVis & " = " & Trim(wSelect(IDX).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc = ResVis"

                'Ejectutando las sentencias de arriba
                Try
                    wRowList = New DataTable
                    wdBOdbc = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                    ' A fresh DataTable per team means the six rows read below always belong to
                    ' the current team.
                    wdBOdbc.Fill(wRowList)
                    wdBOdbc.Dispose()

                Catch ex As Exception
                    Call WriteLog(ex.ToString)
                    Exit Function
                End Try

                'Con el resultado obtenemos el número de partidos importantes para el cálculo de la clasificación
                For Inner_Idx = 0 To wRowList.Rows.Count - 1
                    ' PJ grows by every branch's count, so it equals home plus away matches in the
                    ' range. Columns ending in C collect home matches and those ending in F away
                    ' matches, while PG, PE, PP, Puntos, GF and GC take both.
                    wSelect(IDX).Item("PJ") = wSelect(IDX).Item("PJ") + wRowList.Rows(Inner_Idx).Item("NPJ")

                    Select Case Trim(wRowList.Rows(Inner_Idx).Item("LV"))
                        Case "GL"
                            wSelect(IDX).Item("PJC") = wSelect(IDX).Item("PJC") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PG") = wSelect(IDX).Item("PG") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PGC") = wSelect(IDX).Item("PGC") + wRowList.Rows(Inner_Idx).Item("NPJ")

                            ' Example: two home wins, 3-1 and 2-0, give a GL row with NPJ 2, NGF 5
                            ' and NGC 1. With pGanar 3, Puntos and PuntosC rise by 6, PG and PGC
                            ' by 2, GF and GFC by 5, and GC and GCC by 1.
                            wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pGanar)
                            wSelect(IDX).Item("PuntosC") = wSelect(IDX).Item("PuntosC") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pGanar)

                            wSelect(IDX).Item("GF") = wSelect(IDX).Item("GF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GFC") = wSelect(IDX).Item("GFC") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + wRowList.Rows(Inner_Idx).Item("NGC")
                            wSelect(IDX).Item("GCC") = wSelect(IDX).Item("GCC") + wRowList.Rows(Inner_Idx).Item("NGC")

                        Case "GV"
                            wSelect(IDX).Item("PJF") = wSelect(IDX).Item("PJF") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PG") = wSelect(IDX).Item("PG") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PGF") = wSelect(IDX).Item("PGF") + wRowList.Rows(Inner_Idx).Item("NPJ")

                            wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pGanar)
                            wSelect(IDX).Item("PuntosF") = wSelect(IDX).Item("PuntosF") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pGanar)

                            wSelect(IDX).Item("GF") = wSelect(IDX).Item("GF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GFF") = wSelect(IDX).Item("GFF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + wRowList.Rows(Inner_Idx).Item("NGC")
                            wSelect(IDX).Item("GCF") = wSelect(IDX).Item("GCF") + wRowList.Rows(Inner_Idx).Item("NGC")

                        Case "PL"
                            wSelect(IDX).Item("PJC") = wSelect(IDX).Item("PJC") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PP") = wSelect(IDX).Item("PP") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PPC") = wSelect(IDX).Item("PPC") + wRowList.Rows(Inner_Idx).Item("NPJ")

                            ' Losses add NPJ times strClf.pPerder, so a non-zero loss value in
                            ' strClf still gives points for each defeat.
                            wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pPerder)
                            wSelect(IDX).Item("PuntosC") = wSelect(IDX).Item("PuntosC") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pPerder)

                            wSelect(IDX).Item("GF") = wSelect(IDX).Item("GF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GFC") = wSelect(IDX).Item("GFC") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + wRowList.Rows(Inner_Idx).Item("NGC")
                            wSelect(IDX).Item("GCC") = wSelect(IDX).Item("GCC") + wRowList.Rows(Inner_Idx).Item("NGC")

                        Case "PV"
                            wSelect(IDX).Item("PJF") = wSelect(IDX).Item("PJF") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PP") = wSelect(IDX).Item("PP") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PPF") = wSelect(IDX).Item("PPF") + wRowList.Rows(Inner_Idx).Item("NPJ")

                            wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pPerder)
                            wSelect(IDX).Item("PuntosF") = wSelect(IDX).Item("PuntosF") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pPerder)

                            wSelect(IDX).Item("GF") = wSelect(IDX).Item("GF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GFF") = wSelect(IDX).Item("GFF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + wRowList.Rows(Inner_Idx).Item("NGC")
                            wSelect(IDX).Item("GCF") = wSelect(IDX).Item("GCF") + wRowList.Rows(Inner_Idx).Item("NGC")

                        Case "EL"
                            wSelect(IDX).Item("PJC") = wSelect(IDX).Item("PJC") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PE") = wSelect(IDX).Item("PE") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PEC") = wSelect(IDX).Item("PEC") + wRowList.Rows(Inner_Idx).Item("NPJ")

                            ' Draws add strClf.pEmpatar per match. For example, three home draws
                            ' at 1 point each add 3 to Puntos and to PuntosC.
                            wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pEmpatar)
                            wSelect(IDX).Item("PuntosC") = wSelect(IDX).Item("PuntosC") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pEmpatar)

                            wSelect(IDX).Item("GF") = wSelect(IDX).Item("GF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GFC") = wSelect(IDX).Item("GFC") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + wRowList.Rows(Inner_Idx).Item("NGC")
                            wSelect(IDX).Item("GCC") = wSelect(IDX).Item("GCC") + wRowList.Rows(Inner_Idx).Item("NGC")

                        Case "EV"
                            wSelect(IDX).Item("PJF") = wSelect(IDX).Item("PJF") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PE") = wSelect(IDX).Item("PE") + wRowList.Rows(Inner_Idx).Item("NPJ")
                            wSelect(IDX).Item("PEF") = wSelect(IDX).Item("PEF") + wRowList.Rows(Inner_Idx).Item("NPJ")

                            wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pEmpatar)
                            wSelect(IDX).Item("PuntosF") = wSelect(IDX).Item("PuntosF") + (wRowList.Rows(Inner_Idx).Item("NPJ") * strClf.pEmpatar)

                            wSelect(IDX).Item("GF") = wSelect(IDX).Item("GF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GFF") = wSelect(IDX).Item("GFF") + wRowList.Rows(Inner_Idx).Item("NGF")
                            wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + wRowList.Rows(Inner_Idx).Item("NGC")
                            wSelect(IDX).Item("GCF") = wSelect(IDX).Item("GCF") + wRowList.Rows(Inner_Idx).Item("NGC")
                    End Select
                Next

                wRowList = Nothing

                'Cuentan los partidos pendientes de jugar, para obtener el tipo de símbolo final 
                Try
                    ' Pending matches are counted only when iClfFin is 0. They are matches in
                    ' states 1 to 6 with the team on either side, always read from Calendario even
                    ' for type 11.
                    If Datos_Param.iClfFin = 0 Then
                        wSql = "SELECT  IFNULL(COUNT(*), 0) AS NPST FROM Calendario"
                        wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                        wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                        wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                        wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                        wSql = wSql & " AND idEstado > 0 "
                        wSql = wSql & " AND idEstado < 7 "
                        wSql = wSql & " AND (" & wEqLoc & " = " & Trim(wSelect(IDX).Item("idEquipo"))
                        wSql = wSql & " OR " & wEqVis & " = " & Trim(wSelect(IDX).Item("idEquipo")) & ")"

                        Try
                            wRowList = New DataTable
                            wdBOdbc = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                            wdBOdbc.Fill(wRowList)
                            wdBOdbc.Dispose()
                        Catch ex As Exception
                            Call WriteLog(ex.ToString)
                            Exit Function
                        End Try

                        If wRowList.Rows.Count > 0 Then
                            ' Any non-zero count, read through CBool, sets PST to 1. A zero count
                            ' leaves PST as the row already had it.
                            If CBool(wRowList.Rows(0).Item("NPST")) Then wSelect(IDX).Item("PST") = 1
                        End If

                        wRowList = Nothing
                    End If

                Catch ex As Exception

                End Try

                'Ahora cuenta los goles a favor y en contra que ha recibido por sanciones
                Dim GolesContra As Integer = 0

                ' Sanction points for this phase up to strClf.iJorFin are subtracted.
                ' GetPuntosSancion returns the sanction goals through GolesContra. For example, 30
                ' points with one sanction of 3 points and 2 goals end at 27 points.
                wSelect(IDX).Item("Puntos") = wSelect(IDX).Item("Puntos") - GetPuntosSancion(strCompe.idCompe, wSelect(IDX).Item("idEquipo"), strClf.iCodFase, strClf.iJorFin, GolesContra)

                ' Sanction goals go into GC only, not into GCC or GCF, so the split columns no
                ' longer add up to GC for a sanctioned team.
                wSelect(IDX).Item("GC") = wSelect(IDX).Item("GC") + GolesContra

            Next

        Catch ex As Exception
            ' Any exception in the per-team loop ends the run with -10000. Teams already processed
            ' keep their updated values.
            Clf_CalculosGenerales = -10000
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Dada una tabla y un grupo realiza calculos de desempate
    ''' </summary>
    ''' <param name="szTabla"></param>
    ''' <param name="IndiceRecursividad"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ClasificacionGolAverage(ByVal szTabla As String, ByVal IndiceRecursividad As Integer) As Integer
        ' Finds blocks of tied teams within each group and re-ranks each block on its head-to-head
        ' results. Always returns 0. DeshacerEmpate calls back into it, which makes the pair
        ' recursive.
        ClasificacionGolAverage = 0

        Dim wSql As String
        Dim wSqlOrder As String
        Dim iIDx As Short
        Dim iStart As Integer
        Dim wNextTable As String
        Dim Group As Short
        Dim wTable As DataTable
        Dim wTable1 As DataTable
        Dim wRow As DataRow
        Dim wSelect() As DataRow
        Dim Inner_Select() As DataRow

        wTable = DsClasificacion.Tables(szTabla)

        wSql = "idCompe = " & Trim(strCompe.idCompe)
        wSqlOrder = "Grupo, Puesto"
        ' Visits teams by group and then position. The skip further down assumes the teams tied
        ' with the current one are the rows that follow it in this order.
        wSelect = wTable.Select(wSql, wSqlOrder)

        For iIDx = 0 To UBound(wSelect)
            wSqlOrder = ""
            ' GetSentenciaSqlDeEmpate returns a filter for the other teams of the same group that
            ' tie with this one under the rules of strClf.iTipoClf. It also sets the sort to
            ' Puesto.
            wSql = GetSentenciaSqlDeEmpate(szTabla, wSelect(iIDx), wSqlOrder)

            Inner_Select = wTable.Select(wSql, wSqlOrder)

            If Inner_Select.Count > 0 Then
                'Este equipo le empata 2 personas. Necesitamos recursividad.
                wNextTable = "ClasificacionTmp" & Trim(IndiceRecursividad + 1)
                ' The temporary table is reused for every block at the same depth, and clearing it
                ' removes the previous block's teams.
                Call CrearTablaCLF(DsClasificacion, wNextTable)
                wTable1 = DsClasificacion.Tables(wNextTable)
                wTable1.Clear()

                wRow = wTable1.NewRow
                ' New rows get only idCompe and idEquipo. DeshacerEmpate then fills them from
                ' matches among the block's teams alone.
                InicializarRow(wRow)
                wRow.Item("idCompe") = strCompe.idCompe
                wRow.Item("idEquipo") = wSelect(iIDx).Item("idEquipo")

                wTable1.Rows.Add(wRow)
                ' The first team's current position becomes the base for writing positions back.
                ' For example, a block at positions 4, 5 and 6 uses 4.
                Group = wSelect(iIDx).Item("Puesto")

                For iStart = 0 To UBound(Inner_Select)
                    wRow = wTable1.NewRow
                    InicializarRow(wRow)
                    wRow.Item("idCompe") = strCompe.idCompe
                    wRow.Item("idEquipo") = Inner_Select(iStart).Item("idEquipo")

                    wTable1.Rows.Add(wRow)
                    ' The outer index moves forward once per tied team. With this team plus two
                    ' tied teams it moves by 2 here and by 1 at Next, so the loop resumes at the
                    ' first row after the block.
                    iIDx = iIDx + 1
                Next

                'Aqui tiene que efectuar las mismas acciones que Clasificacion Pero en la tabla temporal wNextTable
                If CheckIfHanJugadoTodosContraTodos(wNextTable) Then
                    'Juegan todos contra todos (Bucle)
                    Call DeshacerEmpate(wNextTable, IndiceRecursividad + 1)
                    ' This write-back runs only when CheckIfHanJugadoTodosContraTodos accepts the
                    ' block; otherwise the tied teams keep their original positions. The
                    ' sub-table's positions 1..n become base..base+n-1 in szTabla.
                    Call ActualizarPuestosEquiposEmpatados(szTabla, wNextTable, Group)
                End If
            End If
        Next

    End Function


    ''' <summary>
    '''     Subrutina que detecta si hay empate, al menos,  de dos semifinalistas en una clasificación,
    '''     y si puede, deshace dicho empate.
    ''' </summary>
    ''' <param name="szTabla"></param>
    ''' <param name="IndiceRecursividad"></param>
    ''' <remarks></remarks>
    Public Function DeshacerEmpate(ByVal szTabla As String, ByVal IndiceRecursividad As Integer)
        ' Ranks the teams of szTabla using only matches among themselves in strClf's phase and
        ' jornada range, with competition-wide goal totals as later keys. Returns 0 on success and
        ' 1000 on a failed query or exception. Because WriteToFileDataTable runs after the Try,
        ' the table is dumped in both cases.
        Try
            Dim i As Short, j As Short
            Dim nFGolesFavor As Integer
            Dim nFGolesContra As Integer
            Dim wSql As String
            Dim wTmp As String
            Dim Rivales As String
            Dim wTable As DataTable
            Dim wRowList As DataTable
            Dim SinCalculoPuntos As Boolean
            Dim wdB As Odbc.OdbcDataAdapter

            Dim iIDx As Short

            Dim wSelect() As DataRow

            wTable = DsClasificacion.Tables(szTabla)

            SinCalculoPuntos = False
            wSql = "idCompe = " & Trim(strCompe.idCompe)

            wSelect = wTable.Select(wSql)

            For i = 0 To CShort(UBound(wSelect))

                ' Rivales lists every other team in this table, so the queries count only matches
                ' between tied teams. For example, with teams 5, 8 and 11, team 5 gets "8,11".
                Rivales = GetRivales(szTabla, wSelect(i).Item("idEquipo"))

                ' Same six-branch layout as Clf_CalculosGenerales, but always against Calendario
                ' and idLoc/idVis, with the opposite side restricted to the rivals.
                wSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND idLoc = " & Trim(wSelect(i).Item("idEquipo"))
                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                ' The IN list ties each match to the block. A match against a team outside the
                ' block is ignored, even if it falls in the same jornada range.
                wSql = wSql & " AND idVis IN(" & Rivales & ")"

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc < ResVis"

                wSql = wSql & " UNION ALL "

                wSql = wSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND idVis = " & Trim(wSelect(i).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                wSql = wSql & " AND idLoc IN(" & Rivales & ")"

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc > ResVis"

                wSql = wSql & " UNION ALL "

                wSql = wSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND idLoc = " & Trim(wSelect(i).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                wSql = wSql & " AND idVis IN(" & Rivales & ")"

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc > ResVis"

                wSql = wSql & " UNION ALL "

                wSql = wSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND idVis = " & Trim(wSelect(i).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                wSql = wSql & " AND idLoc IN(" & Rivales & ")"

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc < ResVis"

                wSql = wSql & " UNION ALL "

                wSql = wSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND idLoc = " & Trim(wSelect(i).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                wSql = wSql & " AND idVis IN(" & Rivales & ")"

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc = ResVis"

                wSql = wSql & " UNION ALL "

                wSql = wSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND idVis = " & Trim(wSelect(i).Item("idEquipo"))

                wSql = wSql & " AND CodFase = " & Trim(strClf.iCodFase)
                wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                wSql = wSql & " AND idLoc IN(" & Rivales & ")"

                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado = 7"
                Else
                    wSql = wSql & " AND idEstado > 0"
                    wSql = wSql & " AND idEstado <= 7"
                End If

                wSql = wSql & " AND ResLoc = ResVis"

                Try
                    wRowList = New DataTable
                    wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                    wdB.Fill(wRowList)
                    wdB.Dispose()

                Catch ex As Exception
                    Call WriteLog(ex.ToString)
                    DeshacerEmpate = 1000
                    Exit Function
                End Try

                ' Same accumulation as Clf_CalculosGenerales. Everything added here comes from
                ' head-to-head matches only.
                For iIDx = 0 To CShort(wRowList.Rows.Count - 1)
                    wSelect(i).Item("PJ") = wSelect(i).Item("PJ") + wRowList.Rows(iIDx).Item("NPJ")

                    Select Case Trim(wRowList.Rows(iIDx).Item("LV"))
                        Case "GL"
                            wSelect(i).Item("PJC") = wSelect(i).Item("PJC") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PG") = wSelect(i).Item("PG") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PGC") = wSelect(i).Item("PGC") + wRowList.Rows(iIDx).Item("NPJ")

                            wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pGanar)
                            wSelect(i).Item("PuntosC") = wSelect(i).Item("PuntosC") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pGanar)

                            wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GFC") = wSelect(i).Item("GFC") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIDx).Item("NGC")
                            wSelect(i).Item("GCC") = wSelect(i).Item("GCC") + wRowList.Rows(iIDx).Item("NGC")

                        Case "GV"
                            wSelect(i).Item("PJF") = wSelect(i).Item("PJF") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PG") = wSelect(i).Item("PG") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PGF") = wSelect(i).Item("PGF") + wRowList.Rows(iIDx).Item("NPJ")

                            wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pGanar)
                            wSelect(i).Item("PuntosF") = wSelect(i).Item("PuntosF") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pGanar)

                            wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GFF") = wSelect(i).Item("GFF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIDx).Item("NGC")
                            wSelect(i).Item("GCF") = wSelect(i).Item("GCF") + wRowList.Rows(iIDx).Item("NGC")

                        Case "PL"
                            wSelect(i).Item("PJC") = wSelect(i).Item("PJC") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PP") = wSelect(i).Item("PP") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PPC") = wSelect(i).Item("PPC") + wRowList.Rows(iIDx).Item("NPJ")

                            wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pPerder)
                            wSelect(i).Item("PuntosC") = wSelect(i).Item("PuntosC") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pPerder)

                            wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GFC") = wSelect(i).Item("GFC") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIDx).Item("NGC")
                            wSelect(i).Item("GCC") = wSelect(i).Item("GCC") + wRowList.Rows(iIDx).Item("NGC")

                        Case "PV"
                            wSelect(i).Item("PJF") = wSelect(i).Item("PJF") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PP") = wSelect(i).Item("PP") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PPF") = wSelect(i).Item("PPF") + wRowList.Rows(iIDx).Item("NPJ")

                            wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pPerder)
                            wSelect(i).Item("PuntosF") = wSelect(i).Item("PuntosF") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pPerder)

                            wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GFF") = wSelect(i).Item("GFF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIDx).Item("NGC")
                            wSelect(i).Item("GCF") = wSelect(i).Item("GCF") + wRowList.Rows(iIDx).Item("NGC")

                        Case "EL"
                            wSelect(i).Item("PJC") = wSelect(i).Item("PJC") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PE") = wSelect(i).Item("PE") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PEC") = wSelect(i).Item("PEC") + wRowList.Rows(iIDx).Item("NPJ")

                            wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pEmpatar)
                            wSelect(i).Item("PuntosC") = wSelect(i).Item("PuntosC") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pEmpatar)

                            wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GFC") = wSelect(i).Item("GFC") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIDx).Item("NGC")
                            wSelect(i).Item("GCC") = wSelect(i).Item("GCC") + wRowList.Rows(iIDx).Item("NGC")

                        Case "EV"
                            wSelect(i).Item("PJF") = wSelect(i).Item("PJF") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PE") = wSelect(i).Item("PE") + wRowList.Rows(iIDx).Item("NPJ")
                            wSelect(i).Item("PEF") = wSelect(i).Item("PEF") + wRowList.Rows(iIDx).Item("NPJ")

                            wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pEmpatar)
                            wSelect(i).Item("PuntosF") = wSelect(i).Item("PuntosF") + (wRowList.Rows(iIDx).Item("NPJ") * strClf.pEmpatar)

                            wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GFF") = wSelect(i).Item("GFF") + wRowList.Rows(iIDx).Item("NGF")
                            wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIDx).Item("NGC")
                            wSelect(i).Item("GCF") = wSelect(i).Item("GCF") + wRowList.Rows(iIDx).Item("NGC")
                    End Select
                Next
                wRowList = Nothing

                'Obtener goles totales propios y en contra de la competicion, para clasificacion
                Call GetGolesTotales(wSelect(i).Item("idEquipo"), nFGolesFavor, nFGolesContra)
                wSelect(i).Item("GTF") = nFGolesFavor
                wSelect(i).Item("GTC") = nFGolesContra
                Select Case strClf.iTipoClf
                    Case 36

                        ' For classification type 36, overtime points from PuntosProrrogas against
                        ' the same rivals are taken off. The Local call reduces GTF and the
                        ' Visitante call reduces GTC.
                        wSelect(i).Item("GTF") = wSelect(i).Item("GTF") - PuntosProrrogas(wSelect(i).Item("idCompe"), wSelect(i).Item("idEquipo"), strClf.iCodFase, Rivales, eTipoResultado.Local)
                        wSelect(i).Item("GTC") = wSelect(i).Item("GTC") - PuntosProrrogas(wSelect(i).Item("idCompe"), wSelect(i).Item("idEquipo"), strClf.iCodFase, Rivales, eTipoResultado.Visitante)
                End Select
            Next
            Select Case strClf.iTipoClf
                Case 36

                    ' Type 36 also gets extra columns through
                    ' AnadeColPuntosFavorEnContraSinContarProrroga, run once on the whole table
                    ' after every team is done.
                    AnadeColPuntosFavorEnContraSinContarProrroga(szTabla)
            End Select
            ' The differences are recomputed for every row because Select filters and sort strings
            ' read GF_GC and GTF_GTC as stored columns. For example, GF 7 and GC 4 give GF_GC 3.
            For Each wFila As Object In wTable.Rows
                wFila("GF_GC") = wFila("GF") - wFila("GC")
            Next

            For Each wFila As Object In wTable.Rows
                wFila("GTF_GTC") = wFila("GTF") - wFila("GTC")
            Next

            wSql = "idCompe = " & Trim(strCompe.idCompe)
            wTmp = ""
            ' Sort keys depend on the classification type. Every list ends with idEquipo, so teams
            ' equal on every key still get a fixed order. Types that set SinCalculoPuntos stop the
            ' recursion below.
            Select Case strClf.iTipoClf

                Case 1, 2, 3, 17 'Los de los goles
                    wTmp = "Puntos DESC , GF_GC DESC , GF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
                Case 4 'El padel 
                    wTmp = "Puntos DESC, C3 DESC, C2 DESC, GF_GC DESC , GF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
                Case 7, 20, 23, 35 'En Tenis, pala, Golf y ciclismo
                    wTmp = "Puntos DESC , GF_GC DESC , GFF DESC, GTF_GTC DESC, GTF DESC, idEquipo"
                Case 11 'Baloncesto CAB - Ascenso
                    wTmp = "Puntos DESC , GF_GC DESC , GF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
                    SinCalculoPuntos = True

                Case 27 'Baloncesto Sin Ascenso
                    wTmp = "Puntos DESC , GF_GC DESC , GTF_GTC DESC, GF DESC, GTF DESC,  idEquipo"
                    SinCalculoPuntos = True

                Case 19 'Balonmano
                    wTmp = "Puntos DESC , GF_GC DESC , GTF_GTC DESC, GTF DESC,  idEquipo"
                    SinCalculoPuntos = False

                Case 31 'Baloncesto NBA
                    ' Type 31 ranks on C1, filled by CalcularCocienteGeneral just before sorting.
                    ' Type 32 ranks on points and then on C2 and C3 from CalcularCocientePuntos.
                    Call CalcularCocienteGeneral(szTabla)
                    wTmp = "C1 DESC , GF_GC DESC , GTF_GTC DESC, GTF DESC,  idEquipo"
                    SinCalculoPuntos = True

                Case 32 'Hockey Hielo
                    Call CalcularCocientePuntos(szTabla)
                    wTmp = "Puntos DESC , C2 DESC, C3 DESC,  idEquipo"
                    SinCalculoPuntos = True

                Case Else
                    wTmp = "Puntos DESC, GF_GC DESC , GTF_GTC DESC, GTF DESC,  idEquipo"
            End Select

            ' Select returns the table's own rows in sort order, so writing Puesto on them updates
            ' szTabla directly.
            wSelect = wTable.Select(wSql, wTmp)

            ' Positions run 1..n in sort order with no shared places. Four teams get 1, 2, 3 and 4
            ' even when two still tie on every key except idEquipo.
            j = 1
            For i = 0 To CShort(UBound(wSelect))
                wSelect(i).Item("Puesto") = j
                j = j + 1
            Next

            ' The code recurses back into ClasificacionGolAverage only when three things hold:
            ' depth is below 5, CheckIfFinCalculoDesempates still finds a partial tie, and the
            ' type did not set SinCalculoPuntos. The depth limit bounds the chain of
            ' ClasificacionTmp tables at five.
            If IndiceRecursividad < 5 AndAlso (Not CheckIfFinCalculoDesempates(szTabla) And Not SinCalculoPuntos) Then
                Call ClasificacionGolAverage(szTabla, IndiceRecursividad)
            End If
            DeshacerEmpate = 0

        Catch ex As Exception
            DeshacerEmpate = 1000
        End Try
        ' The table is written out after every call, whether it succeeded or not.
        Call WriteToFileDataTable("DeshacerEmpte", DsClasificacion, szTabla)
    End Function

    ''' <summary>
    '''     Función que devuelve un string con todos los id de rivales en una competición
    '''     en que un equipo tiene que jugar en esa competicion, fase y jornada
    ''' </summary>
    ''' <param name="idEquipo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRivales(ByVal szTabla As String, ByVal idEquipo As Integer) As String
        Dim wSql As String
        Dim Ptr() As DataRow
        Dim i As Short
        Dim wRival As String
        Dim wTable As DataTable

        ' Builds a comma-separated list of every team in the table for this competition except
        ' idEquipo. For example, team 5 among 5, 8 and 11 gives "8,11". With no other team the
        ' result is empty.
        GetRivales = ""

        wTable = DsClasificacion.Tables(szTabla)

        wRival = ""

        wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(idEquipo)
        Ptr = wTable.Select(wSql)

        For i = 0 To UBound(Ptr)
            If wRival = "" Then
                wRival = Trim(Ptr(i).Item("idEquipo"))
            Else
                wRival = wRival & "," & Trim(Ptr(i).Item("idEquipo"))
            End If
        Next

        GetRivales = wRival

    End Function

    Public Function CheckIfFinCalculoDesempates(ByVal szTabla As String) As Boolean
        Dim wSql As String
        Dim wSelect() As DataRow
        Dim IDx As Short
        Dim nEquipos As Short
        Dim nEquiposIguales As Short

        Dim wTable As DataTable

        CheckIfFinCalculoDesempates = False

        ' The result starts as True and turns False at the first team that ties with some, but not
        ' all, of the other teams. The False assigned just before has no effect.
        CheckIfFinCalculoDesempates = True

        wTable = DsClasificacion.Tables(szTabla)

        wSql = "idCompe = " & Trim(strCompe.idCompe)
        wSelect = wTable.Select(wSql)
        ' nEquipos is the team count for this competition. It is used to tell a partial tie from a
        ' tie across the whole table.
        nEquipos = wSelect.Count

        wSql = "idCompe = " & Trim(strCompe.idCompe)
        wSelect = wTable.Select(wSql)

        For IDx = 0 To CShort(UBound(wSelect))
            Select Case strClf.iTipoClf
                Case 36
                    ' For classification type 36, a tie needs equal Puntos, GF_GC, GTF_GTC and
                    ' GTF. Every other type compares Puntos only.
                    wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(wSelect(IDx).Item("idEquipo"))
                    wSql = wSql & " AND Puntos = " & Trim(wSelect(IDx).Item("Puntos"))
                    wSql = wSql & " AND GF_GC = " & Trim(wSelect(IDx).Item("GF_GC"))
                    wSql = wSql & " AND GTF_GTC = " & Trim(wSelect(IDx).Item("GTF_GTC"))
                    wSql = wSql & " AND GTF = " & Trim(wSelect(IDx).Item("GTF"))
                Case Else
                    wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(wSelect(IDx).Item("idEquipo"))
                    wSql = wSql & " AND Puntos = " & Trim(wSelect(IDx).Item("Puntos"))
            End Select


            nEquiposIguales = wTable.Select(wSql).Count

            ' Example with four teams on 9, 9, 6 and 3 points: the first team has one equal, and 4
            ' is not 1+1, so the result is False. If all four have 9, each has three equals and 4
            ' = 3+1, so the result stays True: a tie across the whole table counts as finished.
            If nEquipos <> nEquiposIguales + 1 And nEquiposIguales > 0 Then
                CheckIfFinCalculoDesempates = False
                Exit For
            End If
        Next

    End Function

    Public Function CheckIfHanJugadoTodosContraTodos(ByVal szTabla As String) As Boolean
        ' Decides whether a block of tied teams can be split on head-to-head results. A failed
        ' query is logged and returns False.
        CheckIfHanJugadoTodosContraTodos = False

        Dim wSql As String
        Dim Rivales As String
        Dim nPartidosJugadosTeoricos As Integer
        Dim wRowList As DataTable
        Dim wdB As Odbc.OdbcDataAdapter
        Dim wFaseSql As String
        Dim wTable As DataTable
        Dim wSelect() As DataRow
        Dim j As Short


        wTable = DsClasificacion.Tables(szTabla)

        Select Case strClf.iTipoClf
            'No Liga
            Case 13, 14, 15, 16, 40, 43 'Para ligas aqui cogeria los partidos de tdo
                ' Types 13, 14, 15, 16, 40 and 43 count matches in this phase and every later
                ' CodFase. The other types count this phase only.
                wFaseSql = " AND CodFase >= " & Trim(strClf.iCodFase)
            Case Else
                wFaseSql = " AND CodFase = " & Trim(strClf.iCodFase)
        End Select

        Select Case strClf.iTipoClf
            'Liga
            Case 3, 4, 10, 13, 17, 27, 31, 35, 39, 47
                ' These types skip the check and always accept the block.
                CheckIfHanJugadoTodosContraTodos = True
            Case Else
                wSql = "idCompe = " & Trim(strCompe.idCompe)

                wSelect = wTable.Select(wSql)
                Rivales = ""
                ' The list holds every team in the block. Both sides of a counted match must be in
                ' it, so only matches between block members are considered.
                For j = 0 To CShort(UBound(wSelect))
                    If Rivales = "" Then
                        Rivales = Trim(wSelect(j).Item("idEquipo"))
                    Else
                        Rivales = Rivales & "," & Trim(wSelect(j).Item("idEquipo"))
                    End If
                Next

                ' First count: matches among the block in state 7.
                wSql = "SELECT IFNULL(COUNT(*),0) as NPAR FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & wFaseSql
                wSql = wSql & " AND idLoc IN(" & Rivales & ")" & " AND idVis IN(" & Rivales & ")"
                wSql = wSql & " AND idEstado = 7"

                Try
                    wRowList = New DataTable
                    wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                    wdB.Fill(wRowList)
                    wdB.Dispose()
                Catch ex As Exception
                    Call WriteLog(ex.ToString)
                    Exit Function
                End Try

                If wRowList.Rows.Count > 0 Then
                    nPartidosJugadosTeoricos = wRowList.Rows(0).Item("NPAR")
                Else
                    nPartidosJugadosTeoricos = 0
                End If
                wRowList = Nothing

                wSql = "SELECT IFNULL(COUNT(*),0) as NPAR FROM Calendario"
                wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & wFaseSql
                wSql = wSql & " AND idLoc IN(" & Rivales & ")" & " AND idVis IN(" & Rivales & ")"

                ' Second count covers matches not yet finished. With Confirmado that means
                ' anything below state 7; otherwise state 0 only. Any such match makes the result
                ' False.
                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    wSql = wSql & " AND idEstado < 7"
                Else
                    wSql = wSql & " AND idEstado = 0"
                End If

                Try
                    wRowList = New DataTable
                    wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                    wdB.Fill(wRowList)
                    wdB.Dispose()
                Catch ex As Exception
                    Call WriteLog(ex.ToString)
                    Exit Function
                End Try

                If wRowList.Rows.Count > 0 Then
                    If wRowList.Rows(0).Item("NPAR") > 0 Then
                        CheckIfHanJugadoTodosContraTodos = False
                    Else
                        ' Example: three tied teams with six state-7 matches among them and
                        ' nothing pending give True. With no state-7 match at all the result is
                        ' False, even when nothing is pending.
                        If nPartidosJugadosTeoricos > 0 Then
                            CheckIfHanJugadoTodosContraTodos = True
                        Else
                            CheckIfHanJugadoTodosContraTodos = False
                        End If
                    End If
                Else
                    CheckIfHanJugadoTodosContraTodos = False
                End If
                wRowList = Nothing

        End Select

    End Function
    ''' <summary>
    ''' Función que obtiene los goles que le han metido y que han metido a un equipo en una fase
    '''     NOTA: idFase contiene (0) o el numero de fase sobre el que se quiere calcular
    ''' </summary>
    ''' <param name="idEquipo"></param>
    ''' <param name="iNGF"></param>
    ''' <param name="iNGC"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGolesTotales(ByVal idEquipo As Integer, ByRef iNGF As Integer, ByRef iNGC As Integer) As Integer
        ' Sums the team's own and conceded scores over every phase and jornada of the competition,
        ' first as home side and then as visitor, filtered by state only. Always returns 0; the
        ' totals go out through iNGF and iNGC. Those are written only at the end, so a failed
        ' query leaves the caller's values as they were.
        GetGolesTotales = 0

        Dim wSql As String
        Dim wRowList As DataTable
        Dim wdB As Odbc.OdbcDataAdapter
        Dim iNGolesAFavor As Integer = 0
        Dim iNGolesEnContra As Integer = 0

        ''-------------------------------------------------------------------------------------
        ' FECHA: 23/10/08
        ' Modificado para METER los goles a favor y en contra considerando 
        ' que el equipo es dual, jugando de local y de visitante en el OR donde sea
        ' el equipo
        '
        ' Partimos que se ejecuta solo en clasificaciones individuales
        '-------------------------------------------------------------------------------------
        'Partidos ganados por el equipo de LOCAL

        wSql = "SELECT IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario "
        wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        wSql = wSql & " AND idLoc = " & Trim(idEquipo)

        If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
            wSql = wSql & " AND idEstado = 7"
        Else
            wSql = wSql & " AND idEstado > 0"
            wSql = wSql & " AND idEstado <= 7"
        End If

        Try
            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wRowList = New DataTable
            wdB.Fill(wRowList)
            wdB.Dispose()

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            Exit Function
        End Try

        If wRowList.Rows.Count > 0 Then
            iNGolesAFavor = iNGolesAFavor + wRowList.Rows(0).Item("NGF")
            iNGolesEnContra = iNGolesEnContra + wRowList.Rows(0).Item("NGC")
        End If

        wRowList = Nothing

        ' The column aliases are swapped for the away query so that NGF is still the team's own
        ' score. Example: home 3-1 and away 0-2 give iNGF 5 and iNGC 1.
        wSql = "SELECT IFNULL(SUM(ResLoc),0) AS NGC, IFNULL(SUM(ResVis),0) AS NGF FROM Calendario "
        wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        wSql = wSql & " AND idVis = " & Trim(idEquipo)

        If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
            wSql = wSql & " AND idEstado = 7"
        Else
            wSql = wSql & " AND idEstado > 0"
            wSql = wSql & " AND idEstado <= 7"
        End If

        Try
            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wRowList = New DataTable
            wdB.Fill(wRowList)
            wdB.Dispose()

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            Exit Function
        End Try

        If wRowList.Rows.Count > 0 Then
            iNGolesAFavor = iNGolesAFavor + wRowList.Rows(0).Item("NGF")
            iNGolesEnContra = iNGolesEnContra + wRowList.Rows(0).Item("NGC")
        End If

        wRowList = Nothing

        iNGC = iNGolesEnContra
        iNGF = iNGolesAFavor

        Return GetGolesTotales
    End Function

    ''' <summary>
    '''     Función que devuelve true/false si es la segunda vuelta de una competición o no
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckIfSegundaVuelta() As Boolean

        ' Uses integer division. With 30 jornadas the half is 15, so iJorFin 16 gives True and 15
        ' gives False. With 29 jornadas the half is 14, so jornada 15 already gives True.
        ' nJornadas comes from GetTipoFase.
        If strClf.nJornadas \ 2 < strClf.iJorFin Then
            CheckIfSegundaVuelta = True
        Else
            CheckIfSegundaVuelta = False
        End If

    End Function
    ''' <summary>
    '''     Función que devuelve true/false si es la última jornada de una competición o no
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckIfUltimaJornada() As Boolean

        ' True only when iJorFin equals the phase's NJornadas as loaded by GetTipoFase. When
        ' GetTipoFase found no row, nJornadas is 0 and only an iJorFin of 0 matches.
        If strClf.nJornadas = strClf.iJorFin Then
            CheckIfUltimaJornada = True
        Else
            CheckIfUltimaJornada = False
        End If

    End Function
    ''' <summary>
    ''' Dado el puesto inicial de los equipos empatados en la Tabla2, ahora los pone tal cual los 
    '''     pasamos como i_Puesto_Inicial en la clasificacion de la Tabla1
    ''' </summary>
    ''' <param name="szTabla1"></param>
    ''' <param name="szTabla2"></param>
    ''' <param name="iPuestoInicial"></param>
    ''' <remarks></remarks>
    Public Sub ActualizarPuestosEquiposEmpatados(ByVal szTabla1 As String, ByVal szTabla2 As String, ByVal iPuestoInicial As Short)
        Dim wSql As String
        Dim wSelect() As DataRow
        Dim wSelect1() As DataRow
        Dim wTable1 As DataTable
        Dim wTable2 As DataTable
        Dim IDX As Short

        wTable1 = DsClasificacion.Tables(szTabla1)
        wTable2 = DsClasificacion.Tables(szTabla2)

        'Dejando en la Tabla1 los puestos de los que antes estaban empatados
        wSql = "idCompe = " & Trim(strCompe.idCompe)
        ' szTabla2 holds the re-ranked block with positions starting at 1. Every team in it is
        ' looked up in szTabla1 by idEquipo.
        wSelect = wTable2.Select(wSql)

        For IDX = 0 To UBound(wSelect)
            wSql = "idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idEquipo = " & Trim(wSelect(IDX).Item("idEquipo"))

            'Actualizando el puesto en la tabla del Grupo
            wSelect1 = wTable1.Select(wSql)

            ' Example: base 4 and block positions 1, 2 and 3 give 4, 5 and 6. A team missing from
            ' szTabla1 is skipped without error.
            If wSelect1.Count > 0 Then wSelect1(0).Item("Puesto") = iPuestoInicial + wSelect(IDX).Item("Puesto") - 1
        Next

    End Sub
    ''' <summary>
    ''' Función que obtiene los rivales que ha de tener un equipo que juega 'PARA TODOS'
    ''' </summary>
    ''' <param name="szTabla"></param>
    ''' <param name="idEquipo"></param>
    ''' <param name="Grupo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRivalesGrupo(ByVal szTabla As String, ByVal idEquipo As Integer, ByVal Grupo As String) As String
        ' Lists every team of the given group in this competition as comma-separated ids. Unlike
        ' GetRivales, the filter does not use idEquipo, so the team itself is included.
        GetRivalesGrupo = ""

        Dim wSql As String
        Dim Ptr() As DataRow
        Dim IDX As Short
        Dim wRival As String
        Dim wTable As DataTable

        wTable = DsClasificacion.Tables(szTabla)

        wRival = ""

        ' Grupo is trimmed and quoted as text inside the DataTable filter.
        wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo ='" & Trim(Grupo) & "'"

        Ptr = wTable.Select(wSql)
        For IDX = 0 To UBound(Ptr)
            If wRival = "" Then
                wRival = Trim(Ptr(IDX).Item("idEquipo"))
            Else
                wRival = wRival & "," & Trim(Ptr(IDX).Item("idEquipo"))
            End If
        Next

        Return wRival

    End Function

    Public Sub CalcularCocienteGeneralPartidos(ByVal szTabla As String)

        Dim wSql As String
        Dim wSelect() As DataRow
        Dim wTable As DataTable
        Dim Idx As Short

        wTable = DsClasificacion.Tables(szTabla)

        wSql = "idCompe = " & Trim(strCompe.idCompe)
        wSelect = wTable.Select(wSql)

        For Idx = 0 To UBound(wSelect)
            If wSelect(Idx).Item("PJ") > 0 Then
                ' Stores the win ratio in thousandths using integer division: 7 wins in 10 matches
                ' give 700, and 2 in 3 give 666. Teams with no matches get 0, which avoids
                ' dividing by zero.
                wSelect(Idx).Item("C1") = (wSelect(Idx).Item("PG") * 1000) \ wSelect(Idx).Item("PJ")
            Else
                wSelect(Idx).Item("C1") = 0
            End If
        Next

    End Sub

    Public Function ClasificacionGolAverageSelecciones(ByVal szTabla As String, ByVal IndiceRecursividad As Integer) As Integer
        ' Same block search as ClasificacionGolAverage, but it visits every row of the table
        ' regardless of idCompe and resolves blocks with DeshacerEmpateSelecciones. Always returns
        ' 0.
        ClasificacionGolAverageSelecciones = 0

        Dim wSql As String
        Dim wSqlOrder As String
        Dim iIDx As Short
        Dim iStart As Short
        Dim wNextTable As String
        Dim Group As Short
        Dim wTable As DataTable
        Dim wTable1 As DataTable
        Dim wRow As DataRow
        Dim wSelect() As DataRow
        Dim Inner_Select() As DataRow

        wTable = DsClasificacion.Tables(szTabla)

        wSql = ""
        wSqlOrder = "Grupo, Puesto"
        ' An empty filter string selects all rows of the table.
        wSelect = wTable.Select(wSql, wSqlOrder)

        For iIDx = 0 To UBound(wSelect)
            ' The first call overwrites wSqlOrder with "Puesto". From then on only the inner
            ' Select uses it.
            wSql = GetSentenciaSqlDeEmpate(szTabla, wSelect(iIDx), wSqlOrder)
            Inner_Select = wTable.Select(wSql, wSqlOrder)

            If Inner_Select.Count > 0 Then
                'Este equipo le empata 2 personas. Necesitamos recursividad.
                wNextTable = "ClasificacionTmp" & Trim(IndiceRecursividad + 1)
                Call CrearTablaCLF(DsClasificacion, wNextTable)

                wTable1 = DsClasificacion.Tables(wNextTable)
                wTable1.Clear()

                wSql = "idCompe = " & Trim(strCompe.idCompe)

                wRow = wTable1.NewRow
                InicializarRow(wRow)

                wRow.Item("idCompe") = strCompe.idCompe
                wRow.Item("idEquipo") = wSelect(iIDx).Item("idEquipo")
                Group = wSelect(iIDx).Item("Puesto")

                wTable1.Rows.Add(wRow)

                For iStart = 0 To UBound(Inner_Select)

                    wRow = wTable1.NewRow
                    InicializarRow(wRow)
                    wRow.Item("idCompe") = strCompe.idCompe

                    wRow.Item("idEquipo") = Inner_Select(iStart).Item("idEquipo")

                    wTable1.Rows.Add(wRow)
                    ' Same skip as in ClasificacionGolAverage: the outer index moves past the tied
                    ' rows just copied into the sub-table.
                    iIDx = iIDx + 1
                Next

                'Aqui tiene que efectuar las mismas acciones que Clasificacion Pero en la tabla temporal wNextTable
                If CheckIfHanJugadoTodosContraTodos(wNextTable) Then
                    'Juegan todos contra todos (Bucle)
                    Call DeshacerEmpateSelecciones(wNextTable, IndiceRecursividad + 1)
                    ' Positions from the sub-table are written back from the first tied team's
                    ' position upward.
                    Call ActualizarPuestosEquiposEmpatados(szTabla, wNextTable, Group)
                End If
            End If
        Next

    End Function

    ''' <summary>
    '''     Subrutina que detecta si hay empate, al menos,  de dos semifinalistas en una clasificación,
    '''     y si puede, deshace dicho empate.
    ''' </summary>
    ''' <param name="szTabla"></param>
    ''' <param name="IndiceRecursividad"></param>
    ''' <remarks></remarks>
    Public Function DeshacerEmpateSelecciones(ByVal szTabla As String, ByVal IndiceRecursividad As Integer)

        ' Head-to-head ranking used by ClasificacionGolAverageSelecciones. It applies no
        ' sanctions, no overtime adjustment and no file dump. Returns 0 in every path, including a
        ' failed query, which is only logged.
        DeshacerEmpateSelecciones = 0

        Dim wSql As String
        Dim wTmp As String
        Dim Rivales As String
        Dim wTable As DataTable
        Dim wRowList As DataTable
        Dim wdB As Odbc.OdbcDataAdapter

        Dim j As Short
        Dim i As Short
        Dim iIndex As Short

        Dim wSelect() As DataRow

        wTable = DsClasificacion.Tables(szTabla)

        Dim wFaseSql As String

        Select Case strClf.iTipoClf
            'No Liga
            Case 13, 14, 15, 16 'Para ligas aqui cogeria los partidos de tdo
                ' Types 13 to 16 take matches from this phase and all later ones; the rest from
                ' this phase only. The filter is spliced into all six branches.
                wFaseSql = " AND CodFase >= " & Trim(strClf.iCodFase)
            Case Else
                wFaseSql = " AND CodFase = " & Trim(strClf.iCodFase)
        End Select

        wSql = "idCompe = " & Trim(strCompe.idCompe)

        wSelect = wTable.Select(wSql)

        For i = 0 To CShort(UBound(wSelect))

            ' Only teams in this block are rivals, so the counts below cover matches between tied
            ' teams.
            Rivales = GetRivales(szTabla, wSelect(i).Item("idEquipo"))

            wSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(wSelect(i).Item("idEquipo"))
            wSql = wSql & wFaseSql
            wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            wSql = wSql & " AND idVis IN(" & Rivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc < ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(wSelect(i).Item("idEquipo"))
            wSql = wSql & wFaseSql
            wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            wSql = wSql & " AND idLoc IN(" & Rivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc > ResVis"

            wSql = wSql & " UNION All "

            wSql = wSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(wSelect(i).Item("idEquipo"))
            wSql = wSql & wFaseSql
            wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            wSql = wSql & " AND idVis IN(" & Rivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc > ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(wSelect(i).Item("idEquipo"))
            wSql = wSql & wFaseSql
            wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            wSql = wSql & " AND idLoc IN(" & Rivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc < ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(wSelect(i).Item("idEquipo"))
            wSql = wSql & wFaseSql
            wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            wSql = wSql & " AND idVis IN(" & Rivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc = ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(wSelect(i).Item("idEquipo"))
            wSql = wSql & wFaseSql
            wSql = wSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            wSql = wSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            wSql = wSql & " AND idLoc IN(" & Rivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc = ResVis"

            Try
                wRowList = New DataTable
                wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
                wdB.Fill(wRowList)
                wdB.Dispose()

            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Function
            End Try

            For iIndex = 0 To CShort(wRowList.Rows.Count - 1)
                ' The same C/F split as Clf_CalculosGenerales: home results feed the C columns,
                ' away results the F columns, and both feed the totals.
                wSelect(i).Item("PJ") = wSelect(i).Item("PJ") + wRowList.Rows(iIndex).Item("NPJ")

                Select Case Trim(wRowList.Rows(iIndex).Item("LV"))
                    Case "GL"
                        wSelect(i).Item("PJC") = wSelect(i).Item("PJC") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PG") = wSelect(i).Item("PG") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PGC") = wSelect(i).Item("PGC") + wRowList.Rows(iIndex).Item("NPJ")

                        wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pGanar)
                        wSelect(i).Item("PuntosC") = wSelect(i).Item("PuntosC") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pGanar)

                        wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GFC") = wSelect(i).Item("GFC") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIndex).Item("NGC")
                        wSelect(i).Item("GCC") = wSelect(i).Item("GCC") + wRowList.Rows(iIndex).Item("NGC")

                    Case "GV"
                        wSelect(i).Item("PJF") = wSelect(i).Item("PJF") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PG") = wSelect(i).Item("PG") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PGF") = wSelect(i).Item("PGF") + wRowList.Rows(iIndex).Item("NPJ")

                        wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pGanar)
                        wSelect(i).Item("PuntosF") = wSelect(i).Item("PuntosF") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pGanar)

                        wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GFF") = wSelect(i).Item("GFF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIndex).Item("NGC")
                        wSelect(i).Item("GCF") = wSelect(i).Item("GCF") + wRowList.Rows(iIndex).Item("NGC")

                    Case "PL"
                        wSelect(i).Item("PJC") = wSelect(i).Item("PJC") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PP") = wSelect(i).Item("PP") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PPC") = wSelect(i).Item("PPC") + wRowList.Rows(iIndex).Item("NPJ")

                        wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pPerder)
                        wSelect(i).Item("PuntosC") = wSelect(i).Item("PuntosC") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pPerder)

                        wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GFC") = wSelect(i).Item("GFC") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIndex).Item("NGC")
                        wSelect(i).Item("GCC") = wSelect(i).Item("GCC") + wRowList.Rows(iIndex).Item("NGC")

                    Case "PV"
                        wSelect(i).Item("PJF") = wSelect(i).Item("PJF") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PP") = wSelect(i).Item("PP") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PPF") = wSelect(i).Item("PPF") + wRowList.Rows(iIndex).Item("NPJ")

                        wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pPerder)
                        wSelect(i).Item("PuntosF") = wSelect(i).Item("PuntosF") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pPerder)

                        wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GFF") = wSelect(i).Item("GFF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIndex).Item("NGC")
                        wSelect(i).Item("GCF") = wSelect(i).Item("GCF") + wRowList.Rows(iIndex).Item("NGC")

                    Case "EL"
                        wSelect(i).Item("PJC") = wSelect(i).Item("PJC") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PE") = wSelect(i).Item("PE") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PEC") = wSelect(i).Item("PEC") + wRowList.Rows(iIndex).Item("NPJ")

                        wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pEmpatar)
                        wSelect(i).Item("PuntosC") = wSelect(i).Item("PuntosC") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pEmpatar)

                        wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GFC") = wSelect(i).Item("GFC") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIndex).Item("NGC")
                        wSelect(i).Item("GCC") = wSelect(i).Item("GCC") + wRowList.Rows(iIndex).Item("NGC")

                    Case "EV"
                        wSelect(i).Item("PJF") = wSelect(i).Item("PJF") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PE") = wSelect(i).Item("PE") + wRowList.Rows(iIndex).Item("NPJ")
                        wSelect(i).Item("PEF") = wSelect(i).Item("PEF") + wRowList.Rows(iIndex).Item("NPJ")

                        wSelect(i).Item("Puntos") = wSelect(i).Item("Puntos") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pEmpatar)
                        wSelect(i).Item("PuntosF") = wSelect(i).Item("PuntosF") + (wRowList.Rows(iIndex).Item("NPJ") * strClf.pEmpatar)

                        wSelect(i).Item("GF") = wSelect(i).Item("GF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GFF") = wSelect(i).Item("GFF") + wRowList.Rows(iIndex).Item("NGF")
                        wSelect(i).Item("GC") = wSelect(i).Item("GC") + wRowList.Rows(iIndex).Item("NGC")
                        wSelect(i).Item("GCF") = wSelect(i).Item("GCF") + wRowList.Rows(iIndex).Item("NGC")
                End Select
            Next

            wRowList = Nothing

            'Obtener goles totales propios y en contra de la competicion, para clasificacion
            Dim nFGolesFavor As Integer, nFGolesContra As Integer
            ' GTF and GTC are competition-wide totals, not limited to the block or the phase.
            Call GetGolesTotales(wSelect(i).Item("idEquipo"), nFGolesFavor, nFGolesContra)
            wSelect(i).Item("GTF") = nFGolesFavor
            wSelect(i).Item("GTC") = nFGolesContra

        Next

        For Each wFila As Object In wTable.Rows
            wFila("GF_GC") = wFila("GF") - wFila("GC")
        Next

        For Each wFila As Object In wTable.Rows
            wFila("GTF_GTC") = wFila("GTF") - wFila("GTC")
        Next

        ' SinCalculoPuntos starts True, so the recursion at the end only happens for types 12 and
        ' 13, which clear it.
        Dim SinCalculoPuntos As Boolean = True

        wSql = "idCompe = " & Trim(strCompe.idCompe)

        Select Case strClf.iTipoClf
            Case 7, 9, 14, 15, 45
                ' Types 7, 9, 14, 15 and 45 share their keys with types 12 and 13. Types 8, 10, 11
                ' and the default sort on GFF, the away goals, before GTF_GTC.
                wTmp = "Puntos DESC , GF_GC DESC , GF DESC,  GTF DESC,  idEquipo"
            Case 12 'Baloncesto sin Ascenso
                wTmp = "Puntos DESC , GF_GC DESC , GF DESC,  GTF DESC,  idEquipo"
                SinCalculoPuntos = False
            Case 13 'Hockey Hielo, National League NHL
                wTmp = "Puntos DESC , GF_GC DESC , GF DESC,  GTF DESC,  idEquipo"
                SinCalculoPuntos = False
            Case 8, 10, 11
                wTmp = "Puntos DESC , GF_GC DESC , GFF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
            Case Else
                wTmp = "Puntos DESC , GF_GC DESC , GFF DESC, GTF_GTC DESC, GTF DESC,  idEquipo"
        End Select

        wSelect = wTable.Select(wSql, wTmp)
        i = 1

        For j = 0 To CShort(UBound(wSelect))
            wSelect(j).Item("Puesto") = i
            i = i + 1
        Next


        ' Recurses into ClasificacionGolAverageSelecciones while a partial tie remains and the
        ' type allows it. Here the depth value only names the next temporary table.
        If Not (CheckIfFinCalculoDesempates(szTabla) = True Or SinCalculoPuntos = True) Then
            Call ClasificacionGolAverageSelecciones(szTabla, IndiceRecursividad)
        End If


        DeshacerEmpateSelecciones = 0

    End Function

    ''' <summary>
    ''' Dada una fase actual devuelve el código de la fase anterior
    ''' </summary>
    ''' <param name="idCompe"></param>
    ''' <param name="idFaseActual"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFaseAnterior(ByVal idCompe As Integer, ByVal idFaseActual As Short) As Short
        ' Returns the smallest CodFase in the competition's calendar that is greater than
        ' idFaseActual. It returns 0 when none exists or the query fails. For example, with phases
        ' 1, 2 and 3 and idFaseActual 1 it returns 2.
        GetFaseAnterior = 0

        ' Recupera la fase anterior en que hay Rivales del equipo idEquipo (Importante: Se recupera la última jornada)
        Dim wSql As String
        Dim wdB As Odbc.OdbcDataAdapter
        Dim wRowList As DataTable

        wSql = "SELECT DISTINCT CodFase FROM Calendario WHERE idCompe = " & Trim(idCompe)

        wSql = wSql & " AND CodFase > " & Trim(idFaseActual)

        ' Ascending order puts the nearest higher phase in row 0.
        wSql = wSql & " ORDER BY CodFase"

        wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
        wRowList = New DataTable

        Try
            wdB.Fill(wRowList)
            wdB.Dispose()

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            Exit Function
        End Try
        wdB = Nothing

        Try
            If wRowList.Rows.Count > 0 Then
                GetFaseAnterior = wRowList.Rows(0).Item("CodFase")
            Else
                GetFaseAnterior = 0
            End If
            wRowList = Nothing

            Exit Function

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Suma en ClasificacionTmp los puntos que recibe en la última fase
    ''' </summary>
    ''' <param name="idEquipo"></param>
    ''' <param name="idFase"></param>
    ''' <param name="sRivales"></param>
    ''' <remarks></remarks>
    Public Sub SumarPuntosFaseAnterior(ByVal idEquipo As Integer, ByVal idFase As Short, ByVal sRivales As String)
        ' Una vez obtenidos los rivales de la fase anterior, obtenemos los puntos que nos dan de la clasificacion anterior 
        ' (Dada 1 fase, 1 grupo, 1 jornada y 1 equipo, obtener PG * 3 + PP * 1 + PE * 2 )

        ' En estos rivales, calculamos los PG y PP y PE y nos vamos con eso, y se los sumamos a los puntos

        Dim wRowList As DataTable
        Dim wSql As String
        Dim wSelect() As DataRow
        Dim wTable As DataTable
        Dim i As Integer, iIndex As Short
        Dim j As Integer

        ' Always works on the table named ClasificacionTmp, and only on the first row matching the
        ' team. Nothing happens when the team has no row.
        wTable = DsClasificacion.Tables("ClasificacionTmp")

        wSql = "idCompe = " & Trim(strCompe.idCompe)

        wSql = wSql & " AND idEquipo = " & Trim(idEquipo)

        wSelect = wTable.Select(wSql)
        iIndex = 0

        If wSelect.Count > 0 Then
            ' Head-to-head query against sRivales for every jornada of idFase, with the same six
            ' branches as Clf_CalculosGenerales. sRivales is inserted as-is into IN ( ), so it has
            ' to be a non-empty comma-separated id list such as GetRivalesDeUnaFase returns.
            wSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(idEquipo)
            wSql = wSql & " AND CodFase = " & Trim(idFase)
            wSql = wSql & " AND idVis IN (" & sRivales & ")"
            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc < ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(idEquipo)
            wSql = wSql & " AND CodFase = " & Trim(idFase)
            wSql = wSql & " AND idLoc IN (" & sRivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc > ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(idEquipo)
            wSql = wSql & " AND CodFase = " & Trim(idFase)
            wSql = wSql & " AND idVis IN (" & sRivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc > ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(idEquipo)
            wSql = wSql & " AND CodFase = " & Trim(idFase)
            wSql = wSql & " AND idLoc IN (" & sRivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc < ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(idEquipo)
            wSql = wSql & " AND CodFase = " & Trim(idFase)
            wSql = wSql & " AND idVis IN (" & sRivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc = ResVis"

            wSql = wSql & " UNION ALL "

            wSql = wSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(idEquipo)
            wSql = wSql & " AND CodFase = " & Trim(idFase)
            wSql = wSql & " AND idLoc IN (" & sRivales & ")"

            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                wSql = wSql & " AND idEstado = 7"
            Else
                wSql = wSql & " AND idEstado > 0"
                wSql = wSql & " AND idEstado <= 7"
            End If

            wSql = wSql & " AND ResLoc = ResVis"

            Dim wdBOdbc As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wRowList = New DataTable

            Try
                wdBOdbc.Fill(wRowList)
                wdBOdbc.Dispose()

            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Sub
            End Try
            wdBOdbc = Nothing

            'Con el resultado obtenemos el número de partidos importantes para el cálculo de la clasificación
            For i = 0 To wRowList.Rows.Count - 1
                ' Counts are added on top of what the row already holds. The previous phase's
                ' results against these rivals therefore add to the current totals.
                wSelect(iIndex).Item("PJ") = wSelect(iIndex).Item("PJ") + wRowList.Rows(i).Item("NPJ")

                Select Case Trim(wRowList.Rows(i).Item("LV"))
                    Case "GL"
                        wSelect(iIndex).Item("PJC") = wSelect(iIndex).Item("PJC") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PG") = wSelect(iIndex).Item("PG") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PGC") = wSelect(iIndex).Item("PGC") + wRowList.Rows(i).Item("NPJ")

                        wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") + (wRowList.Rows(i).Item("NPJ") * strClf.pGanar)
                        wSelect(iIndex).Item("PuntosC") = wSelect(iIndex).Item("PuntosC") + (wRowList.Rows(i).Item("NPJ") * strClf.pGanar)

                        wSelect(iIndex).Item("GF") = wSelect(iIndex).Item("GF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GFC") = wSelect(iIndex).Item("GFC") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + wRowList.Rows(i).Item("NGC")
                        wSelect(iIndex).Item("GCC") = wSelect(iIndex).Item("GCC") + wRowList.Rows(i).Item("NGC")

                    Case "GV"
                        wSelect(iIndex).Item("PJF") = wSelect(iIndex).Item("PJF") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PG") = wSelect(iIndex).Item("PG") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PGF") = wSelect(iIndex).Item("PGF") + wRowList.Rows(i).Item("NPJ")

                        wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") + (wRowList.Rows(i).Item("NPJ") * strClf.pGanar)
                        wSelect(iIndex).Item("PuntosF") = wSelect(iIndex).Item("PuntosF") + (wRowList.Rows(i).Item("NPJ") * strClf.pGanar)

                        wSelect(iIndex).Item("GF") = wSelect(iIndex).Item("GF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GFF") = wSelect(iIndex).Item("GFF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + wRowList.Rows(i).Item("NGC")
                        wSelect(iIndex).Item("GCF") = wSelect(iIndex).Item("GCF") + wRowList.Rows(i).Item("NGC")

                    Case "PL"
                        wSelect(iIndex).Item("PJC") = wSelect(iIndex).Item("PJC") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PP") = wSelect(iIndex).Item("PP") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PPC") = wSelect(iIndex).Item("PPC") + wRowList.Rows(i).Item("NPJ")

                        wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") + (wRowList.Rows(i).Item("NPJ") * strClf.pPerder)
                        wSelect(iIndex).Item("PuntosC") = wSelect(iIndex).Item("PuntosC") + (wRowList.Rows(i).Item("NPJ") * strClf.pPerder)

                        wSelect(iIndex).Item("GF") = wSelect(iIndex).Item("GF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GFC") = wSelect(iIndex).Item("GFC") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + wRowList.Rows(i).Item("NGC")
                        wSelect(iIndex).Item("GCC") = wSelect(iIndex).Item("GCC") + wRowList.Rows(i).Item("NGC")

                    Case "PV"
                        wSelect(iIndex).Item("PJF") = wSelect(iIndex).Item("PJF") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PP") = wSelect(iIndex).Item("PP") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PPF") = wSelect(iIndex).Item("PPF") + wRowList.Rows(i).Item("NPJ")

                        wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") + (wRowList.Rows(i).Item("NPJ") * strClf.pPerder)
                        wSelect(iIndex).Item("PuntosF") = wSelect(iIndex).Item("PuntosF") + (wRowList.Rows(i).Item("NPJ") * strClf.pPerder)

                        wSelect(iIndex).Item("GF") = wSelect(iIndex).Item("GF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GFF") = wSelect(iIndex).Item("GFF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + wRowList.Rows(i).Item("NGC")
                        wSelect(iIndex).Item("GCF") = wSelect(iIndex).Item("GCF") + wRowList.Rows(i).Item("NGC")

                    Case "EL"
                        wSelect(iIndex).Item("PJC") = wSelect(iIndex).Item("PJC") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PE") = wSelect(iIndex).Item("PE") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PEC") = wSelect(iIndex).Item("PEC") + wRowList.Rows(i).Item("NPJ")

                        wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") + (wRowList.Rows(i).Item("NPJ") * strClf.pEmpatar)
                        wSelect(iIndex).Item("PuntosC") = wSelect(iIndex).Item("PuntosC") + (wRowList.Rows(i).Item("NPJ") * strClf.pEmpatar)

                        wSelect(iIndex).Item("GF") = wSelect(iIndex).Item("GF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GFC") = wSelect(iIndex).Item("GFC") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + wRowList.Rows(i).Item("NGC")
                        wSelect(iIndex).Item("GCC") = wSelect(iIndex).Item("GCC") + wRowList.Rows(i).Item("NGC")

                    Case "EV"
                        wSelect(iIndex).Item("PJF") = wSelect(iIndex).Item("PJF") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PE") = wSelect(iIndex).Item("PE") + wRowList.Rows(i).Item("NPJ")
                        wSelect(iIndex).Item("PEF") = wSelect(iIndex).Item("PEF") + wRowList.Rows(i).Item("NPJ")

                        wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") + (wRowList.Rows(i).Item("NPJ") * strClf.pEmpatar)
                        wSelect(iIndex).Item("PuntosF") = wSelect(iIndex).Item("PuntosF") + (wRowList.Rows(i).Item("NPJ") * strClf.pEmpatar)

                        wSelect(iIndex).Item("GF") = wSelect(iIndex).Item("GF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GFF") = wSelect(iIndex).Item("GFF") + wRowList.Rows(i).Item("NGF")
                        wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + wRowList.Rows(i).Item("NGC")
                        wSelect(iIndex).Item("GCF") = wSelect(iIndex).Item("GCF") + wRowList.Rows(i).Item("NGC")
                End Select
            Next

            j = 0

            ' Sanctions of idFase are read with jornada limit 999, which covers every jornada of
            ' that phase numbered up to 999. Points are subtracted and goals added to GC, as in
            ' Clf_CalculosGenerales.
            wSelect(iIndex).Item("Puntos") = wSelect(iIndex).Item("Puntos") - GetPuntosSancion(strCompe.idCompe, wSelect(iIndex).Item("idEquipo"), idFase, 999, j)
            wSelect(iIndex).Item("GC") = wSelect(iIndex).Item("GC") + j
            wRowList = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Función que devuelve un string con todos los id de rivales de una competición y fase en que un equipo ha de jugar un partido
    ''' </summary>
    ''' <param name="idCompe"></param>
    ''' <param name="idEquipo"></param>
    ''' <param name="idFase"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRivalesDeUnaFase(ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal idFase As Short, ByVal sGrupo As String, ByVal iTipoRiVal As Short) As String

        ' Returns rivals as comma-separated ids, chosen by iTipoRiVal: 1 gives the same group in
        ' ClasificacionTmp, 2 every other team there, and 3 the opponents met in the calendar of
        ' idFase. Any other value, or a failed query, returns an empty string.
        GetRivalesDeUnaFase = ""
        Dim wTable As DataTable
        Dim wSql As String
        Dim wSelect() As DataRow
        Dim wdB As Odbc.OdbcDataAdapter

        Dim Rivales As String
        Dim IDX As Short
        Dim iIDx As Integer

        wTable = DsClasificacion.Tables("ClasificacionTmp")
        Rivales = ""

        Select Case iTipoRiVal
            Case 1
                ' The team itself is left out and the group is compared as trimmed text.
                wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo = '" & Trim(sGrupo) & "'"
                wSql = wSql & " AND idEquipo <> " & Trim(idEquipo)

                Rivales = ""
                wSelect = wTable.Select(wSql)

                For IDX = 0 To UBound(wSelect)
                    If Rivales = "" Then
                        Rivales = Trim(wSelect(IDX).Item("idEquipo"))
                    Else
                        Rivales = Rivales & "," & Trim(wSelect(IDX).Item("idEquipo"))
                    End If
                Next

            Case 2
                wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo <> " & Trim(idEquipo)

                Rivales = ""
                wSelect = wTable.Select(wSql)

                For IDX = 0 To UBound(wSelect)
                    If Rivales = "" Then
                        Rivales = Trim(wSelect(IDX).Item("idEquipo"))
                    Else
                        Rivales = Rivales & "," & Trim(wSelect(IDX).Item("idEquipo"))
                    End If
                Next

            Case 3
                ' Obtiene Parejas con los Rivales de todos los grupos con los que ha jugado en 1 fase
                Dim wTmp As DataTable

                ' Encontramos todos los rivales con los que ha jugado de local en una fase
                wSql = "SELECT DISTINCT idLoc as idEq, Grupo as Gr FROM Calendario"
                ' Opponents who hosted the team are read first, then opponents it hosted. UNION
                ' ALL keeps duplicates, so a rival met both at home and away appears twice, as in
                ' "8,11,8".
                wSql = wSql & " WHERE idCompe =" & Trim(idCompe)
                wSql = wSql & " AND idLoc > 0 "
                wSql = wSql & " AND idLoc <> " & Trim(idEquipo)
                wSql = wSql & " AND CodFase = " & Trim(idFase)
                wSql = wSql & " AND idVis =  " & Trim(idEquipo)

                wSql = wSql & " UNION ALL "

                wSql = wSql & "SELECT DISTINCT idVis as idEq, Grupo as Gr FROM Calendario"
                wSql = wSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                wSql = wSql & " AND idVis > 0"
                wSql = wSql & " AND idVis <> " & Trim(idEquipo)
                wSql = wSql & " AND CodFase = " & Trim(idFase)
                wSql = wSql & " AND idLoc =  " & Trim(idEquipo)

                wTmp = New DataTable
                wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)

                Try
                    wdB.Fill(wTmp)
                    wdB.Dispose()

                Catch ex As Exception
                    Call WriteLog(ex.ToString)
                    Exit Function
                End Try

                wdB = Nothing

                Rivales = ""
                For iIDx = 0 To wTmp.Rows.Count - 1
                    If Rivales = "" Then
                        Rivales = Trim(wTmp.Rows(iIDx).Item("idEq"))
                    Else
                        Rivales = Rivales & "," & Trim(wTmp.Rows(iIDx).Item("idEq"))
                    End If
                Next
                wTmp = Nothing

        End Select

        GetRivalesDeUnaFase = Rivales

    End Function

    Public Function GetPuntosSancion(ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal idFase As Short, ByVal idJornada As Short, ByRef GolesContra As Integer) As Integer
        Dim wSql As String
        Dim wdB As Odbc.OdbcDataAdapter
        Dim wRowList As DataTable
        Dim i As Integer

        ' Sums points and goals over the team's sanctions (idTipoItem 2) in one phase up to the
        ' given jornada. GolesContra is reset before the query, so a failed query returns 0 points
        ' and 0 goals. Example: sanctions of 3 points with 0 goals and 1 point with 2 goals return
        ' 4, with GolesContra 2.
        GetPuntosSancion = 0
        GolesContra = 0

        wSql = "SELECT Puntos, Goles FROM Sanciones"
        wSql = wSql & " WHERE idCompe = " & Trim(idCompe)
        wSql = wSql & " AND idTipoItem = 2"
        wSql = wSql & " AND idItem = " & Trim(idEquipo)
        wSql = wSql & " AND CodFase = " & Trim(idFase)
        wSql = wSql & " AND Jornada <= " & Trim(idJornada)

        wRowList = New DataTable

        Try
            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wdB.Fill(wRowList)
            wdB.Dispose()

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            Exit Function
        End Try

        For i = 0 To wRowList.Rows.Count - 1
            GetPuntosSancion = GetPuntosSancion + wRowList.Rows(i).Item("Puntos")
            GolesContra = GolesContra + wRowList.Rows(i).Item("Goles")
        Next

        wRowList = Nothing

    End Function

    Public Function GetSentenciaSqlDeEmpate(ByVal TableName As String, ByVal wRow As DataRow, ByRef sOrder As String) As String

        'FUNCION que devuelve la sentencia sql basada en los criterios de empate en una clasificacion
        Dim wSql As String
        ' Builds a DataTable.Select filter for the teams in wRow's group that tie with it, leaving
        ' wRow out. sOrder is always set to "Puesto". The keys depend on strClf.iTipoClf.
        wSql = ""
        sOrder = ""

        Select Case strClf.iTipoClf

            Case 11 'Hockey Sobre Patines (En Baja, VS puestos Conscutivos - Ascenso VS Puestos No Conscutivos)
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                ' The row's goal difference is recomputed from GF and GC, but the other teams are
                ' compared on their stored GF_GC column, which therefore has to be filled already.
                wSql = wSql & " AND GF_GC = " & Trim(wRow.Item("GF") - wRow.Item("GC"))
                wSql = wSql & " AND GF = " & Trim(wRow.Item("GF"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                ' Ties only count within one group, compared as trimmed, quoted text.
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

            Case 10 'Hockey sobre patines  con 3 grupos, 1a Division - Division de Honor
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                wSql = wSql & " AND GF_GC = " & Trim(wRow.Item("GF") - wRow.Item("GC"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

            Case 8, 9, 14
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                wSql = wSql & " AND GF_GC  = " & Trim(wRow.Item("GF") - wRow.Item("GC"))
                wSql = wSql & " AND GF  = " & Trim(wRow.Item("GF"))
                sOrder = "Puesto"

            Case 12, 15, 19, 23, 27, 31, 32, 45, 47
                ' These types tie on points alone within the group.
                wSql = "idCompe = " & Trim(strCompe.idCompe) & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

            Case 18 'GoalBall
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                ' Type 18 ties on wins and matches played instead of points.
                wSql = wSql & " AND PG = " & Trim(wRow.Item("PG"))
                wSql = wSql & " AND PJ = " & Trim(wRow.Item("PJ"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

            Case 22 '(Hockey Hierba 3 Grupos Primera división)
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                ' Type 22 needs equal points, wins and matches played.
                wSql = wSql & " AND PG = " & Trim(wRow.Item("PG"))
                wSql = wSql & " AND PJ = " & Trim(wRow.Item("PJ"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

            Case 17, 39
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                ' Types 17 and 39 tie on points and matches played.
                wSql = wSql & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                wSql = wSql & " AND PJ = " & Trim(wRow.Item("PJ"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

            Case Else
                ' Default: teams of the same group with equal points.
                wSql = "idCompe = " & Trim(strCompe.idCompe)
                wSql = wSql & " AND Puntos = " & Trim(wRow.Item("Puntos"))
                wSql = wSql & " AND idEquipo <> " & Trim(wRow.Item("idEquipo"))
                wSql = wSql & " AND Grupo = '" & Trim(wRow.Item("Grupo")) & "'"
                sOrder = "Puesto"

        End Select

        Return wSql

    End Function

    ''' <summary>
    ''' Dado un idEquipo devuelve su Nombre si no es individual/dedos
    ''' </summary>
    ''' <param name="idEquipo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNbEquipo(ByVal idEquipo As String) As String

        ' Sports 12, 112 and 212 get an empty name. Otherwise the name comes from Equipos, with an
        ' empty string when the id is not found or the query fails.
        If strCompe.idDeporte = 12 Or strCompe.idDeporte = 112 Or strCompe.idDeporte = 212 Then
            'Tenis, Tenis de meses...'
            GetNbEquipo = ""

        Else
            ' Recupera el nombre del equipo
            Dim wSql As String
            Dim wdB As Odbc.OdbcDataAdapter
            Dim wRowList As DataTable

            GetNbEquipo = ""

            ' The id is bound as a positional ODBC parameter instead of being concatenated into
            ' the SQL.
            wSql = "SELECT nbEquipo FROM Equipos WHERE idEquipo = ?"
            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wdB.SelectCommand.Parameters.AddWithValue("idEquipo", Trim(idEquipo))
            wRowList = New DataTable

            Try
                wdB.Fill(wRowList)
                wdB.Dispose()
            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Function
            End Try
            wdB = Nothing

            If wRowList.Rows.Count > 0 Then
                GetNbEquipo = Trim(wRowList.Rows(0).Item("nbEquipo"))
            End If
            wRowList = Nothing

        End If

    End Function

    Public Sub TenisGetJuegos(ByVal szTabla As String)

        Dim wSql As String
        Dim wSelect() As DataRow
        Dim wTable As DataTable
        Dim IDX As Short

        wTable = DsClasificacion.Tables(szTabla)

        ' Fills GTF with games won and GTC with games lost in strClf.iCodFase for each team,
        ' overwriting whatever those columns held.
        wSql = "idCompe = " & Trim(strCompe.idCompe)
        wSelect = wTable.Select(wSql)

        For IDX = 0 To UBound(wSelect)
            wSelect(IDX).Item("GTF") = GetNJuegosGanadosPerdidos(wSelect(IDX).Item("idEquipo"), strClf.iCodFase, 1)
            wSelect(IDX).Item("GTC") = GetNJuegosGanadosPerdidos(wSelect(IDX).Item("idEquipo"), strClf.iCodFase, 0)
        Next

    End Sub

    ''' <summary>
    ''' Obtiene los juegos que un equipo ha ganado o perdido en una competición/fase. En base al parámetro idFavorContra
    '''     idFavorContra = 1 (Obtiene los juegos que ha ganado a favor)
    '''     idFavorContra = 0 (Obtiene los juegos perdidos)
    '''     NOTA: idFase contiene (0) o el numero de fase sobre el que se quiere calcular
    ''' </summary>
    ''' <param name="idEquipo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNJuegosGanadosPerdidos(ByVal idEquipo As Integer, ByVal idFase As Short, ByVal idFavorContra As Short) As String
        Try
            ' Adds the five set columns of every match the team played in the phase, regardless of
            ' match state. With idFavorContra 1 it takes ResL* for home matches and ResV* for away
            ' ones; with 0 the sides are swapped. A failed query is logged and returns the total
            ' so far.
            GetNJuegosGanadosPerdidos = 0

            Dim wSql As String
            Dim wRowList As DataTable
            Dim wdB As Odbc.OdbcDataAdapter
            Dim j As Integer

            ' 1 (Obtiene los juegos que ha ganado a favor)
            ' 0 (Obtiene los juegos perdidos)

            If idFavorContra = 1 Then
                wSql = "SELECT ResL1  as RES1, ResL2  as RES2, ResL3   as RES3, ResL4   as RES4, ResL5 as RES5 FROM Calendario"
            Else
                wSql = "SELECT ResV1 as RES1, ResV2  as RES2, ResV3  as RES3, ResV4  as RES4, ResV5  as RES5 FROM Calendario"
            End If

            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idLoc = " & Trim(idEquipo)
            wSql = wSql & " AND  CodFase = " & Trim(idFase)

            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wRowList = New DataTable

            Try
                wdB.Fill(wRowList)
                wdB.Dispose()

            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Function
            End Try
            wdB = Nothing

            'obtenemos los juegos que ha ganado a favor como local
            For j = 0 To wRowList.Rows.Count - 1
                ' Example: a home match of 6-4 and 6-3, with the other three sets at 0, adds 12
                ' games won, or 7 when counting games lost.
                GetNJuegosGanadosPerdidos = GetNJuegosGanadosPerdidos + wRowList.Rows(j).Item("RES1") + wRowList.Rows(j).Item("RES2") + wRowList.Rows(j).Item("RES3") + wRowList.Rows(j).Item("RES4") + wRowList.Rows(j).Item("RES5")
            Next
            wRowList = Nothing

            If idFavorContra = 1 Then
                wSql = "SELECT ResV1 as RES1, ResV2  as RES2, ResV3  as RES3, ResV4  as RES4, ResV5  as RES5 FROM Calendario"
            Else
                wSql = "SELECT ResL1  as RES1, ResL2  as RES2, ResL3   as RES3, ResL4   as RES4, ResL5 as RES5 FROM Calendario"
            End If

            wSql = wSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            wSql = wSql & " AND idVis = " & Trim(idEquipo)
            wSql = wSql & " AND  CodFase = " & Trim(idFase)

            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wRowList = New DataTable
            Try
                wdB.Fill(wRowList)
                wdB.Dispose()

            Catch ex As Exception
                Call WriteLog(ex.ToString)
                Exit Function
            End Try
            wdB = Nothing

            'obtenemos los juegos que ha ganado a favor como visitante
            For j = 0 To wRowList.Rows.Count - 1
                ' Away matches add the opposite columns, so the total covers the team's games on
                ' both sides.
                GetNJuegosGanadosPerdidos = GetNJuegosGanadosPerdidos + wRowList.Rows(j).Item("RES1") + wRowList.Rows(j).Item("RES2") + wRowList.Rows(j).Item("RES3") + wRowList.Rows(j).Item("RES4") + wRowList.Rows(j).Item("RES5")
            Next
            wRowList = Nothing


        Catch ex As Exception
            Call WriteLog(ex.ToString)
            GetNJuegosGanadosPerdidos = 0
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' A partir de una conferencia de la NBA, del Oeste o del Este, obtiene
    '''     los Rivales que ese equipo, dada una Jornada, ha de jugar en los Playoffs
    ''' </summary>
    ''' <param name="Jornada"></param>
    ''' <param name="idEquipo"></param>
    ''' <param name="sConferencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NBA_GetRivalesPlayOff(ByVal Jornada As Int16, ByVal idEquipo As Int32, ByVal sConferencia As String) As String

        Dim wSQL As String
        Dim NOeste As String
        Dim wdB As Odbc.OdbcDataAdapter
        Dim wRowList As DataTable
        Dim i As Integer

        ' Returns, ordered by PuestoC, the other teams of one conference whose PuestoC was below 9
        ' in the stored Clasificacion of the previous jornada.
        NBA_GetRivalesPlayOff = ""

        If sConferencia = "E" Then
            ' "E" picks groups '11' to '19'. Any other value picks groups '21' to '29'.
            NOeste = "'11', '12', '13', '14','15', '16', '17', '18', '19'"
        Else
            NOeste = "'21', '22', '23', '24','25', '26', '27', '28', '29'"
        End If


        wSQL = "SELECT idEquipo FROM Clasificacion "
        wSQL = wSQL & " WHERE idCompe = " & Trim(strCompe.idCompe) & " AND Grupo IN (" & NOeste & ")"
        ' Jornada - 1 reads the standings saved after the previous jornada. With Jornada 1 the
        ' query asks for jornada 0.
        wSQL = wSQL & " AND Jornada = " & Trim(Jornada - 1)

        wSQL = wSQL & " AND PuestoC < 9 AND idEquipo <>  " & Trim(idEquipo)
        wSQL = wSQL & " ORDER By PuestoC"

        wdB = New Odbc.OdbcDataAdapter(wSQL, odbcMySQL)
        wRowList = New DataTable

        Try
            wdB.Fill(wRowList)
            wdB.Dispose()

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            Exit Function
        End Try
        wdB = Nothing

        For i = 0 To wRowList.Rows.Count - 1

            If NBA_GetRivalesPlayOff = "" Then
                NBA_GetRivalesPlayOff = Trim(wRowList.Rows(i).Item("idEquipo"))
            Else
                NBA_GetRivalesPlayOff = NBA_GetRivalesPlayOff & "," & Trim(wRowList.Rows(i).Item("idEquipo"))
            End If
        Next
        wRowList = Nothing

    End Function

    ''' <summary>
    ''' Evalua y suma puntos segun el Coeficiente de la fase anterior,.. > Campeonato de Europa de hockey hierba
    ''' </summary>
    ''' <param name="idCompe"></param>
    ''' <param name="idEquipo"></param>
    ''' <param name="idFase"></param>
    ''' <remarks></remarks>
    Public Sub SumarPuntosCocienteFaseAnterior(ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal idFase As Short)
        ' Sólo se cumple para el Campeonato Europeo de Hockey Hierba

        ' Una vez obtenidos los rivales de la fase anterior, obtenemos los puntos y coeficiente que nos dan de la clasificacion anterior 
        ' En estos rivales, calculamos los PG y PP y PE y nos vamos con eso, y se los sumamos a los puntos
        ' Posteriormente calculamos el cociente de la fase que estamos disputando y de la anterior y sumamos el resultado de la division 
        ' de la suma como decimal, a los puntos

        Dim wSelect() As DataRow

        Dim wSql As String
        Dim wTable As DataTable

        wTable = DsClasificacion.Tables("ClasificacionTmp")
        wSql = "idCompe = " & Trim(strCompe.idCompe)
        wSql = wSql & " AND idEquipo = " & Trim(idEquipo)

        wSelect = wTable.Select(wSql)

        If wSelect.Count > 0 Then

            ' Points are scaled by 100 before the coefficient from GetPuntosCocienteFaseAnterior
            ' is added. For example, 9 points and a coefficient of 42 give 942. The coefficient
            ' only orders teams with equal points while it stays below 100, and a second call
            ' would scale the points again.
            wSelect(0).Item("Puntos") = (wSelect(0).Item("Puntos") * 100) + GetPuntosCocienteFaseAnterior(idCompe, idFase, idEquipo, wSelect(0))

        End If

    End Sub
    ''' <summary>
    ''' Función que devuelve los Rivales de una Fase con los que se han jugado partidos teniendo en cuenta su clasificación en una Fase Anterior,
    '''   dado que en una nueva fase puede que se mezclen equipos de diferentes grupos y que estos equipos no se hayan enfrentado nunca, los equipos no repiten,
    '''   dado un grupo inicial
    ''' </summary>
    ''' <param name="idCompe"></param>
    ''' <param name="idEquipo"></param>
    ''' <param name="idFase"></param>
    ''' <param name="MaxClf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRivalesDeUnaFaseUsandoClasificacion(ByVal idCompe As Integer, ByVal idEquipo As Integer, ByVal idFase As Short, ByVal MaxClf As Short) As String
        Dim wSql As String
        Dim wTable As DataTable

        ' Lists teams placed at or above MaxClf in the team's group, as saved in Clasificacion for
        ' the team's latest jornada in idFase. Failed queries return an empty string without
        ' logging.
        GetRivalesDeUnaFaseUsandoClasificacion = ""

        ' Consultamos Cual ha sido el grupo de la fase inicial (Dada una fase, siempre recupera el grupo inicial, ya que sus rivales están con él)

        wSql = "SELECT Grupo, Jornada FROM Clasificacion "
        wSql = wSql & " WHERE idCompe =" & Trim(idCompe)
        wSql = wSql & " AND idEquipo =  " & Trim(idEquipo)
        wSql = wSql & " AND CodFase = " & Trim(idFase)
        ' Descending jornada with LIMIT 1 picks the team's most recent saved row in the phase.
        wSql = wSql & " ORDER BY Jornada DESC LIMIT 1"

        wTable = New DataTable
        Dim wRival As String
        Dim wGrupo As String
        Dim wJornada As Integer
        Dim wdB As Odbc.OdbcDataAdapter

        wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)

        Try
            wdB.Fill(wTable)
            wdB.Dispose()

        Catch ex As Exception
            Exit Function
        End Try
        wdB = Nothing

        If wTable.Rows.Count > 0 Then
            wGrupo = wTable.Rows(0).Item("Grupo")
            wJornada = wTable.Rows(0).Item("Jornada")
        Else
            ' With no saved row the group becomes "zz" and wJornada keeps its default 0, so the
            ' second query filters on those values.
            wGrupo = "zz"
        End If

        wSql = "SELECT idEquipo FROM Clasificacion "
        wSql = wSql & " WHERE idCompe =" & Trim(idCompe)
        ' For example, MaxClf 4 returns the teams in positions 1 to 4 of that group at that
        ' jornada, other than the team itself.
        wSql = wSql & " AND Puesto <=  " & Trim(MaxClf)
        wSql = wSql & " AND Grupo = ?"
        wSql = wSql & " AND CodFase = " & Trim(idFase)
        wSql = wSql & " AND idEquipo <> " & Trim(idEquipo)
        wSql = wSql & " AND Jornada = " & Trim(wJornada)

        wTable = New DataTable

        wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
        ' The group is bound to the single ? placeholder as a positional parameter.
        wdB.SelectCommand.Parameters.AddWithValue("Grupo", Trim(wGrupo))

        Try
            wdB.Fill(wTable)
            wdB.Dispose()

        Catch ex As Exception
            Exit Function
        End Try
        wdB = Nothing

        wRival = ""
        Dim iIDx As Integer

        For iIDx = 0 To wTable.Rows.Count - 1
            If wRival = "" Then
                wRival = Trim(wTable.Rows(iIDx).Item("idEquipo"))
            Else
                wRival = wRival & "," & Trim(wTable.Rows(iIDx).Item("idEquipo"))
            End If
        Next
        wTable = Nothing

        Return wRival

    End Function

    Public Function CheckIfHayIdaYVuelta(ByVal idCompe As Integer, ByVal idFase As Integer) As Boolean

        ' Compares the number of distinct jornadas with the number of distinct home teams in the
        ' phase. A failed query returns False.
        CheckIfHayIdaYVuelta = False

        Dim wRowList As DataTable
        Dim wSql As String
        Dim wdB As Odbc.OdbcDataAdapter

        wSql = "SELECT COUNT(DISTINCT(idLoc)) as nLoc, COUNT(DISTINCT(Jornada)) as nJor  FROM Calendario WHERE idCompe = " & Trim(idCompe)
        wSql = wSql & " AND CodFase =" & Trim(idFase)

        Try
            wRowList = New DataTable
            wdB = New Odbc.OdbcDataAdapter(wSql, odbcMySQL)
            wdB.Fill(wRowList)
            wdB.Dispose()

        Catch ex As Exception
            CheckIfHayIdaYVuelta = False

            Call WriteLog(ex.ToString)
            Exit Function
        End Try

        If wRowList.Rows.Count > 0 Then
            ' Fewer jornadas than home teams gives False, otherwise True. Example: 10 home teams
            ' over 9 jornadas give False, and over 18 jornadas give True.
            If wRowList.Rows(0).Item("nJor") < wRowList.Rows(0).Item("nLoc") Then
                CheckIfHayIdaYVuelta = False
            Else
                CheckIfHayIdaYVuelta = True
            End If
        Else
            CheckIfHayIdaYVuelta = False
        End If

        wRowList = Nothing

        Exit Function

    End Function

End Module

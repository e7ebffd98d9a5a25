''' <summary>
''' Builds a per-team standings table inside a caller-supplied DataSet from match rows in the
''' Calendario or CalendarioDavis tables, read over the shared ODBC connection odbcMySQL.
''' GetEquiposFromCalendarioDS must run first: it clears the named table, adds one row per team
''' found in the chosen phase and zeroes every counter column. Clf_CalculosGeneralesDS then walks
''' those same rows and adds match counts, goals and points to them, split by home and away, and
''' finally subtracts sanction points. Both methods take their settings from the globals strCompe,
''' strClf and Datos_Param and reuse the shared odbcAdapter variable. The phase picked by the first
''' method is written back into strClf.iCodFase, and the second method's queries filter on it.
''' </summary>
Module Mdl_Calculos_Ds


#Region "GET"

    ''' <summary>
    ''' Replaces the contents of ds1.Tables(szTabla) with one row per distinct team of the current
    ''' competition and phase. Returns 0 on success and -1000 if an exception reaches the outer
    ''' handler. If the adapter fill fails, the error is logged and the function exits still
    ''' returning 0, with the table left cleared and the debug dump skipped.
    ''' </summary>
    Public Function GetEquiposFromCalendarioDS(ds1 As DataSet, szTabla As String) As Integer

        'Devuelve la tabla de equipos
        Dim sSql As String
        Dim dtEquipos As DataTable

        Dim J As Integer
        Dim F As Short
        Dim idFase As Short

        GetEquiposFromCalendarioDS = 0

        Dim dt1 As DataTable = ds1.Tables(szTabla)
        ' Clearing first makes the call idempotent, so calling it again rebuilds the list instead
        ' of appending duplicate teams.
        dt1.Rows.Clear()

        ' For competition type 2 with no phase set, the highest phase is used and stored back in
        ' strClf.iCodFase so later queries, including those in Clf_CalculosGeneralesDS, use the
        ' same phase. Every other type uses strClf.iCodFase as it stands, even when it is 0.
        If strCompe.idTipoCompe = 2 Then
            If strClf.iCodFase = 0 Then
                idFase = GetFaseMasAlta()
                strClf.iCodFase = idFase
            Else
                idFase = strClf.iCodFase
            End If
        Else
            idFase = strClf.iCodFase
        End If

        Try

            Dim dr1 As DataRow

            ' Each branch builds a query returning idEq, Gr and idDobles. UNION (not UNION ALL)
            ' merges the home-side and away-side halves, so a team seen both at home and away in
            ' the same group yields one row. Rows with idEstado 100 and non-positive team ids are
            ' left out.
            Select Case strCompe.idTipoCompe

                ' Type 11 reads CalendarioDavis instead of Calendario. The join with Equipos drops
                ' any calendar team id that has no Equipos row.
                Case 11

                    sSql = ""
                    sSql = sSql & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                    sSql = sSql & " FROM CalendarioDavis CAL, Equipos EQ"
                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    sSql = sSql & " AND idLoc > 0"
                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                    sSql = sSql & " AND idEstado <> 100"
                    sSql = sSql & " AND EQ.idEquipo = CAL.idLoc"
                    sSql = sSql & " UNION "
                    sSql = sSql & "SELECT DISTINCT CAL.idVis as idEq, CAL.Grupo as Gr, 0 as idDobles "
                    sSql = sSql & " FROM CalendarioDavis CAL, Equipos EQ"
                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    sSql = sSql & " AND idVis > 0"
                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                    sSql = sSql & " AND idEstado <> 100"
                    sSql = sSql & " AND EQ.idEquipo = CAL.idVis"

                ' Type 4 takes the group from Equipos.Grupo rather than from the calendar row, so
                ' a team's group follows its Equipos record.
                Case 4

                    sSql = "SELECT DISTINCT CAL.idLoc as idEq, EQ.Grupo as Gr, 0 as idDobles  FROM Calendario CAL, Equipos EQ"
                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    sSql = sSql & " AND idLoc > 0"
                    sSql = sSql & " AND idEstado <> 100"
                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                    sSql = sSql & " AND EQ.idEquipo = CAL.idLoc"
                    sSql = sSql & " UNION "
                    sSql = sSql & "SELECT DISTINCT CAL.idVis as idEq, EQ.Grupo as Gr, 0 as idDobles  FROM Calendario CAL, Equipos EQ"
                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    sSql = sSql & " AND idVis > 0"
                    sSql = sSql & " AND idEstado <> 100"
                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                    sSql = sSql & " AND EQ.idEquipo = CAL.idVis"

                Case Else

                    Select Case strCompe.idDeporte

                        ' For sports 12, 112 and 212 there is no join with Equipos. idEquipoLoc or
                        ' idEquipoVis comes back as idDobles, and the row loop below uses it as
                        ' the team id whenever it is non-zero.
                        Case 12, 112, 212

                            sSql = ""
                            sSql = sSql & "SELECT DISTINCT idLoc as idEq, Grupo as Gr, idEquipoLoc as idDobles"
                            sSql = sSql & " FROM Calendario"
                            sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                            sSql = sSql & " AND idLoc > 0"
                            sSql = sSql & " AND CodFase = " & Trim(idFase)
                            sSql = sSql & " AND idEstado <> 100"
                            sSql = sSql & " UNION "
                            sSql = sSql & "SELECT DISTINCT idVis as idEq, Grupo as Gr, idEquipoVis as idDobles"
                            sSql = sSql & " FROM Calendario"
                            sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                            sSql = sSql & " AND idVis > 0"
                            sSql = sSql & " AND CodFase = " & Trim(idFase)
                            sSql = sSql & " AND idEstado <> 100"

                        Case Else

                            Select Case strClf.iTipoClf

                                ' Classification type 20 only selects home-side teams, so a team
                                ' that appears only as visitor in this phase gets no row.
                                Case 20

                                    'Duelos, tomamos equipos de local
                                    sSql = ""
                                    sSql = sSql & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    sSql = sSql & " FROM Calendario CAL, Equipos EQ"
                                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    sSql = sSql & " AND idLoc > 0"
                                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                                    sSql = sSql & " AND idEstado <> 100"
                                    sSql = sSql & " AND EQ.idEquipo = CAL.idLoc"


                                Case Else

                                    sSql = ""
                                    sSql = sSql & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    sSql = sSql & " FROM Calendario CAL, Equipos EQ"
                                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    sSql = sSql & " AND idLoc > 0"
                                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                                    sSql = sSql & " AND idEstado <> 100"
                                    sSql = sSql & " AND EQ.idEquipo = CAL.idLoc"
                                    sSql = sSql & " UNION "
                                    sSql = sSql & "SELECT DISTINCT CAL.idVis as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    sSql = sSql & " FROM Calendario CAL, Equipos EQ"
                                    sSql = sSql & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    sSql = sSql & " AND idVis > 0"
                                    sSql = sSql & " AND CodFase = " & Trim(idFase)
                                    sSql = sSql & " AND idEstado <> 100"
                                    sSql = sSql & " AND EQ.idEquipo = CAL.idVis"

                            End Select

                    End Select

            End Select

            ' Runs the query on the shared connection. The adapter is disposed only on success. On
            ' failure, Exit Function skips the rest, including the debug dump.
            odbcAdapter = New Odbc.OdbcDataAdapter(sSql, odbcMySQL)
            dtEquipos = New DataTable
            Try
                odbcAdapter.Fill(dtEquipos)
                odbcAdapter.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Function
            End Try

            odbcAdapter = Nothing

            ' Turns each query row into a standings row. Example: a row with idEq 15, idDobles 0
            ' and Gr " A " becomes idEquipo 15, Grupo "A".
            For J = 0 To dtEquipos.Rows.Count - 1

                dr1 = dt1.NewRow
                dr1.Item("idCompe") = strCompe.idCompe

                ' A non-zero idDobles replaces idEq as the team id, and its name is left blank in
                ' debug mode. Only plain team ids are looked up with GetNbEquipo, and only when
                ' debugging.
                If dtEquipos.Rows(J).Item("idDobles") = 0 Then
                    dr1.Item("idEquipo") = dtEquipos.Rows(J).Item("idEq")

                    If Datos_Param.idDebug = 1 Then
                        dr1.Item("nbEquipo") = GetNbEquipo(dtEquipos.Rows(J).Item("idEq"))
                    End If

                Else

                    If Datos_Param.idDebug = 1 Then
                        dr1.Item("nbEquipo") = ""
                    End If

                    dr1.Item("idEquipo") = dtEquipos.Rows(J).Item("idDobles")
                End If

                dr1.Item("CodFase") = idFase
                ' Every row is stamped with the final round of the range being calculated, not
                ' with a round taken from the match data.
                dr1.Item("Jornada") = strClf.iJorFin

                ' A NULL group becomes an empty string so the Grupo column never holds DBNull.
                If Not IsDBNull(dtEquipos.Rows(J).Item("Gr")) Then
                    dr1.Item("Grupo") = Trim(dtEquipos.Rows(J).Item("Gr"))
                Else
                    dr1.Item("Grupo") = ""
                End If

                ' Columns from index 6 on are treated as numeric counters and set to 0 so that the
                ' += accumulations in Clf_CalculosGeneralesDS start from zero. A counter column
                ' placed before index 6 would not be reset.
                For F = 6 To dt1.Columns.Count - 1
                    dr1.Item(F) = 0
                Next

                dt1.Rows.Add(dr1)

            Next

            dtEquipos = Nothing

        Catch ex As Exception
            ' Rows added before the exception stay in the table. The caller can tell this partial
            ' result apart only through the -1000 return value.
            GetEquiposFromCalendarioDS = -1000
            WriteLog(ex.ToString)
        End Try

        ' In debug mode the resulting table is written to a file after both success and caught
        ' errors.
        If Datos_Param.idDebug = 1 Then
            WriteToFileDataTable("GetEquiposFromCalendarioDS", ds1, szTabla)
        End If

    End Function

#End Region

#Region "Clasificaciones"

    ''' <summary>
    ''' Fills the counter columns of every row in ds1.Tables(szTabla) that belongs to
    ''' strCompe.idCompe, using matches of phase strClf.iCodFase between rounds strClf.iJorIni and
    ''' strClf.iJorFin. It expects the rows created and zeroed by GetEquiposFromCalendarioDS.
    ''' Returns 0, or -10000 if an exception reaches the outer handler. A failed fill logs the error
    ''' and exits still returning 0.
    ''' </summary>
    Public Function Clf_CalculosGeneralesDS(ds1 As DataSet, szTabla As String, iCodFase As Short, iJorInicial As Short, iJorFinal As Short) As Integer

        '************************************************************************************************
        '* Objetivo.: Calcular resultado en competiciones de liga
        '************************************************************************************************

        Dim dtPartidos As DataTable
        Dim sSql As String

        Dim I As Short
        Dim J As Integer
        Dim ptSanciones As Integer
        Dim szTablaCalendario As String
        Dim campoLoc As String
        Dim campoVis As String

        ' Type 11 reads CalendarioDavis, matching the table GetEquiposFromCalendarioDS uses for
        ' that type.
        If strCompe.idTipoCompe = 11 Then
            szTablaCalendario = "CalendarioDavis"
        Else
            szTablaCalendario = "Calendario"
        End If

        Dim dt1 As DataTable = ds1.Tables(szTabla)

        Select Case strCompe.idDeporte

            Case 12, 112, 212
                ' For sports 12, 112 and 212 in Division 2, matches are matched on
                ' idEquipoLoc/idEquipoVis, the same ids GetEquiposFromCalendarioDS may have stored
                ' as idEquipo through idDobles. Every other case matches on idLoc/idVis.
                If strCompe.Division = 2 Then
                    campoLoc = "idEquipoLoc"
                    campoVis = "idEquipoVis"
                Else
                    'Si no es una Sub..SIMPRE cuentan los particpantes hay o no dobles
                    campoLoc = "idLoc"
                    campoVis = "idVis"
                End If
            Case Else

                campoLoc = "idLoc"
                campoVis = "idVis"

        End Select

        Clf_CalculosGeneralesDS = 0

        Dim dtequipos() As DataRow

        ' DataTable.Select returns the table's own DataRow objects, so the += updates below change
        ' ds1 directly. An empty result gives UBound -1 and the loop does not run.
        Try

            'LOCALES
            dtequipos = dt1.Select("idCompe = " & Trim(strCompe.idCompe))

            For I = 0 To UBound(dtequipos)

                ' Six aggregate selects joined with UNION ALL, labelled PL, PV, GL, GV, EL and EV.
                ' Each has no GROUP BY, so each always returns exactly one row, with count 0 and
                ' IFNULL-ed sums of 0 when nothing matches. NGF is always the team's own score and
                ' NGC the rival's, whichever side it played.
                sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & szTablaCalendario
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND " & campoLoc & " = " & Trim(dtequipos(I).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                ' With iClfFin = 1 only matches in state 7 count. Otherwise any state from 1 to 7
                ' counts. The same filter is repeated in all six selects.
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                ' Home-side losses: the home score is lower, or the scores are level and the home
                ' penalties are lower. A level score is therefore decided by penalties before it
                ' can count as a draw.
                sSql = sSql & " AND ((ResLoc < ResVis) OR (ResLoc = ResVis AND  PenLoc < PenVis))"
                sSql = sSql & " UNION ALL "
                sSql = sSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & szTablaCalendario
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND " & campoVis & " = " & Trim(dtequipos(I).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ((ResLoc > ResVis) OR (ResLoc = ResVis AND  PenLoc > PenVis))"

                sSql = sSql & " UNION ALL "
                sSql = sSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & szTablaCalendario
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND " & campoLoc & " = " & Trim(dtequipos(I).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                ' Home-side wins. Example: ResLoc 1, ResVis 1, PenLoc 4, PenVis 3 lands here, so
                ' the home team gets pGanar points, NGF 1 and NGC 1.
                sSql = sSql & " AND ((ResLoc > ResVis) OR (ResLoc = ResVis AND  PenLoc > PenVis))"
                sSql = sSql & " UNION ALL "
                sSql = sSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & szTablaCalendario
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND " & campoVis & " = " & Trim(dtequipos(I).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                ' Away-side wins, written as the home side losing on score or on penalties.
                sSql = sSql & " AND ((ResLoc < ResVis) OR (ResLoc = ResVis AND  PenLoc < PenVis))"

                sSql = sSql & " UNION ALL "
                sSql = sSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & szTablaCalendario
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND " & campoLoc & " = " & Trim(dtequipos(I).Item("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                ' Draws need both the scores and the penalties to be equal. Level scores with
                ' unequal penalties fall into the win or loss selects above instead.
                sSql = sSql & " AND ResLoc = ResVis"
                sSql = sSql & " AND PenLoc = PenVis"
                sSql = sSql & " UNION ALL "
                sSql = sSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & szTablaCalendario
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND " & campoVis & " = " & Trim(dtequipos(I).Item("idEquipo"))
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
                sSql = sSql & " AND PenLoc = PenVis"

                odbcAdapter = New Odbc.OdbcDataAdapter(sSql, odbcMySQL)
                dtPartidos = New DataTable
                Try
                    odbcAdapter.Fill(dtPartidos)
                    odbcAdapter.Dispose()
                Catch ex As Exception
                    WriteLog(ex.ToString)
                    Exit Function
                End Try

                odbcAdapter = Nothing

                ' Every label adds to PJ. Home-side labels (GL, PL, EL) also feed the columns
                ' ending in C, and away-side labels (GV, PV, EV) the columns ending in F. A team
                ' playing in several groups or rows sums across all of them.
                For J = 0 To dtPartidos.Rows.Count - 1

                    dtequipos(I).Item("PJ") += dtPartidos.Rows(J).Item("NPJ")

                    Select Case Trim(dtPartidos.Rows(J).Item("LV"))

                        Case "GL"

                            dtequipos(I).Item("PJC") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PG") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PGC") += dtPartidos.Rows(J).Item("NPJ")
                            ' Points are the match count times the configured value. Example: 3
                            ' home wins with pGanar 3 add 9 to both Puntos and PuntosC.
                            dtequipos(I).Item("Puntos") += dtPartidos.Rows(J).Item("NPJ") * strClf.pGanar
                            dtequipos(I).Item("PuntosC") += dtPartidos.Rows(J).Item("NPJ") * strClf.pGanar
                            dtequipos(I).Item("GF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GFC") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GC") += dtPartidos.Rows(J).Item("NGC")
                            dtequipos(I).Item("GCC") += dtPartidos.Rows(J).Item("NGC")

                        Case "GV"

                            dtequipos(I).Item("PJF") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PG") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PGF") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("Puntos") += dtPartidos.Rows(J).Item("NPJ") * strClf.pGanar
                            dtequipos(I).Item("PuntosF") += dtPartidos.Rows(J).Item("NPJ") * strClf.pGanar
                            dtequipos(I).Item("GF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GFF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GC") += dtPartidos.Rows(J).Item("NGC")
                            dtequipos(I).Item("GCF") += dtPartidos.Rows(J).Item("NGC")

                        Case "PL"

                            dtequipos(I).Item("PJC") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PP") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PPC") += dtPartidos.Rows(J).Item("NPJ")
                            ' Losses are multiplied by pPerder, so a non-zero pPerder can also
                            ' give points, or take them away if it is negative, for lost matches.
                            dtequipos(I).Item("Puntos") += dtPartidos.Rows(J).Item("NPJ") * strClf.pPerder
                            dtequipos(I).Item("PuntosC") += dtPartidos.Rows(J).Item("NPJ") * strClf.pPerder
                            dtequipos(I).Item("GF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GFC") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GC") += dtPartidos.Rows(J).Item("NGC")
                            dtequipos(I).Item("GCC") += dtPartidos.Rows(J).Item("NGC")

                        Case "PV"

                            dtequipos(I).Item("PJF") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PP") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PPF") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("Puntos") += dtPartidos.Rows(J).Item("NPJ") * strClf.pPerder
                            dtequipos(I).Item("PuntosF") += dtPartidos.Rows(J).Item("NPJ") * strClf.pPerder
                            dtequipos(I).Item("GF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GFF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GC") += dtPartidos.Rows(J).Item("NGC")
                            dtequipos(I).Item("GCF") += dtPartidos.Rows(J).Item("NGC")

                        Case "EL"

                            dtequipos(I).Item("PJC") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PE") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PEC") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("Puntos") += dtPartidos.Rows(J).Item("NPJ") * strClf.pEmpatar
                            dtequipos(I).Item("PuntosC") += dtPartidos.Rows(J).Item("NPJ") * strClf.pEmpatar
                            dtequipos(I).Item("GF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GFC") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GC") += dtPartidos.Rows(J).Item("NGC")
                            dtequipos(I).Item("GCC") += dtPartidos.Rows(J).Item("NGC")

                        Case "EV"

                            dtequipos(I).Item("PJF") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PE") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("PEF") += dtPartidos.Rows(J).Item("NPJ")
                            dtequipos(I).Item("Puntos") += dtPartidos.Rows(J).Item("NPJ") * strClf.pEmpatar
                            dtequipos(I).Item("PuntosF") += dtPartidos.Rows(J).Item("NPJ") * strClf.pEmpatar
                            dtequipos(I).Item("GF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GFF") += dtPartidos.Rows(J).Item("NGF")
                            dtequipos(I).Item("GC") += dtPartidos.Rows(J).Item("NGC")
                            dtequipos(I).Item("GCF") += dtPartidos.Rows(J).Item("NGC")
                    End Select
                Next

                dtPartidos = Nothing

                Try

                    ' Only when partial results are allowed: PST is set to 1 if the team has any
                    ' match in states 1 to 6 within the range. Exceptions in this block are
                    ' swallowed, so the calculation continues without PST.
                    If Datos_Param.iClfFin = 0 Then

                        sSql = "SELECT  IFNULL(COUNT(*), 0) AS NPST FROM " & szTablaCalendario
                        sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                        sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                        sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                        sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                        sSql = sSql & " AND idEstado > 0 "
                        sSql = sSql & " AND idEstado < 7 "
                        sSql = sSql & " AND (" & campoLoc & "= " & Trim(dtequipos(I).Item("idEquipo"))
                        sSql = sSql & " OR " & campoVis & "= " & Trim(dtequipos(I).Item("idEquipo")) & ")"

                        odbcAdapter = New Odbc.OdbcDataAdapter(sSql, odbcMySQL)
                        dtPartidos = New DataTable
                        Try
                            odbcAdapter.Fill(dtPartidos)
                            odbcAdapter.Dispose()
                        Catch ex As Exception
                            WriteLog(ex.ToString)
                            Exit Function
                        End Try

                        odbcAdapter = Nothing

                        If dtPartidos.Rows.Count > 0 Then
                            ' Only ever sets PST to 1. It relies on the initial zeroing to leave
                            ' PST at 0 for teams with no such match.
                            If dtPartidos.Rows(0).Item("NPST") > 0 Then
                                dtequipos(I).Item("PST") = 1

                            End If
                        End If

                        dtPartidos = Nothing
                    End If

                Catch ex As Exception

                End Try

                ' ptSanciones is reset for each team so that a previous team's value cannot carry
                ' over. The value returned by GetPuntosSancion is subtracted from Puntos, and
                ' whatever ptSanciones holds after the call is added to GC.
                ptSanciones = 0
                dtequipos(I).Item("Puntos") -= GetPuntosSancion(strCompe.idCompe, CInt(dtequipos(I).Item("idEquipo")), strClf.iCodFase, strClf.iJorFin, ptSanciones)

                dtequipos(I).Item("GC") += ptSanciones

            Next

        Catch ex As Exception
            ' The outer handler logs nothing. Rows updated before the failure keep their partial
            ' totals.
            Clf_CalculosGeneralesDS = -10000
        End Try

        ' In debug mode the table is dumped to a file, unless a failed fill exited the function
        ' earlier.
        If Datos_Param.idDebug = 1 Then
            WriteToFileDataTable("Clf_CalculosGeneralesDS", ds1, szTabla)
        End If

    End Function

#End Region

End Module

''' <summary>
''' Builds a standings table inside a DataSet from the match calendar read through the bdMySQL
''' connection, using the shared strCompe, strClf and Datos_Param settings.
''' GetEquiposFromCalendarioDS clears the named DataTable and adds one row per team found in the
''' calendar for the chosen phase, with every counter column set to 0. Clf_CalculosGeneralesDS then
''' walks those rows and adds each team's games played, won, drawn and lost, goals for and against,
''' and points for a range of rounds. These totals are split by whether the team was the local
''' (idLoc side) or visiting (idVis side) team. The second function only adds to the values already
''' in the row, so the first must have run on the same table beforehand. Both write the table to a
''' debug file when Datos_Param.idDebug is 1.
''' </summary>
Module Mdl_Calculos_Ds
#Region "Obtencion del listado de equipos"

    ''' <summary>
    ''' Fills table szTabla of ds1 with the teams of the current competition and phase. Returns 0,
    ''' or -1000 if the query or the row building throws. In that case the exception text goes to
    ''' WriteLog and the table keeps whatever rows were added before the failure.
    ''' </summary>
    Public Function GetEquiposFromCalendarioDS(ByVal ds1 As DataSet, ByVal szTabla As String) As Integer
        Dim aEquipos As ADODB.Recordset
        Dim szSQL As String
        Dim iCodFase As Short
        Dim iGrupo As Short
        Dim dr1 As DataRow
        Dim j As Short
        Dim dt1 As DataTable
        dt1 = ds1.Tables(szTabla)
        ' Clearing first makes each call rebuild the list from scratch, so repeated calls never
        ' pile up duplicate rows.
        dt1.Rows.Clear()

        ' Only elimination competitions fall back on GetFaseMasAlta when strClf.iCodFase is 0.
        ' Every other type uses strClf.iCodFase as it stands, even 0. The chosen phase filters the
        ' query and is also stored in each row's CodFase.
        If strCompe.idTipoCompe = TIPO_ELIMINATORIAS Then
            If strClf.iCodFase = 0 Then
                iCodFase = GetFaseMasAlta()
            Else
                iCodFase = strClf.iCodFase
            End If
        Else
            iCodFase = strClf.iCodFase
        End If
        ' Preset to the success value; only the Catch below changes it.
        GetEquiposFromCalendarioDS = 0
        Try

            ' Each branch builds one query returning the same three columns (idEq, Gr and
            ' idDobles), so the reading loop below works the same for every competition type. All
            ' branches leave out calendar rows whose idEstado is 100.
            Select Case strCompe.idTipoCompe

                'Tipo 11 Copa Davis
                Case TIPO_COPADAVIS
                    ' Davis results live in CalendarioDavis. The local and visiting sides are read
                    ' separately and joined with UNION, which also collapses a team that appears
                    ' on both sides within the same group into one row. The join with Equipos
                    ' keeps only ids that exist in that table.
                    szSQL = ""
                    szSQL = szSQL & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                    szSQL = szSQL & " FROM CalendarioDavis CAL, Equipos EQ"
                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    szSQL = szSQL & " AND idLoc > 0"
                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                    szSQL = szSQL & " AND idEstado <> 100"
                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idLoc"
                    szSQL = szSQL & " UNION "
                    szSQL = szSQL & "SELECT DISTINCT CAL.idVis as idEq, CAL.Grupo as Gr, 0 as idDobles "
                    szSQL = szSQL & " FROM CalendarioDavis CAL, Equipos EQ"
                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    szSQL = szSQL & " AND idVis > 0"
                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                    szSQL = szSQL & " AND idEstado <> 100"
                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idVis"

                ' Unlike the other branches, the group comes from Equipos.Grupo rather than from
                ' the calendar row, so each team is listed under the group stored for it in
                ' Equipos.
                Case TIPO_NBA
                    szSQL = "SELECT DISTINCT CAL.idLoc as idEq, EQ.Grupo as Gr, 0 as idDobles  FROM Calendario CAL, Equipos EQ"
                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    szSQL = szSQL & " AND idLoc > 0"
                    szSQL = szSQL & " AND idEstado <> 100"
                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idLoc"
                    szSQL = szSQL & " UNION "
                    szSQL = szSQL & "SELECT DISTINCT CAL.idVis as idEq, EQ.Grupo as Gr, 0 as idDobles  FROM Calendario CAL, Equipos EQ"
                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                    szSQL = szSQL & " AND idVis > 0"
                    szSQL = szSQL & " AND idEstado <> 100"
                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idVis"

                Case Else
                    Select Case strCompe.idDeporte
                        ' Tennis reads idEquipoLoc/idEquipoVis as idDobles and does not join
                        ' Equipos. A nonzero idDobles later replaces the player id as the row's
                        ' idEquipo. Example: a match row with idLoc 40 and idEquipoLoc 900 yields
                        ' a team row with idEquipo 900, while idEquipoLoc 0 yields idEquipo 40.
                        Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX
                            'MODIFICACION AL BUSCAR EQUIPOS
                            'Revisamos la diferencia entre dobles-individuales
                            szSQL = ""
                            szSQL = szSQL & "SELECT DISTINCT idLoc as idEq, Grupo as Gr, idEquipoLoc as idDobles"
                            szSQL = szSQL & " FROM Calendario"
                            szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                            szSQL = szSQL & " AND idLoc > 0"
                            szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                            szSQL = szSQL & " AND idEstado <> 100"
                            szSQL = szSQL & " UNION "
                            szSQL = szSQL & "SELECT DISTINCT idVis as idEq, Grupo as Gr, idEquipoVis as idDobles"
                            szSQL = szSQL & " FROM Calendario"
                            szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                            szSQL = szSQL & " AND idVis > 0"
                            szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                            szSQL = szSQL & " AND idEstado <> 100"
                        Case Else
                            ' Classification type 20 lists only ids that appear as idLoc; any
                            ' other type lists both sides.
                            Select Case strClf.iTipoClf
                                Case 20
                                    szSQL = ""
                                    szSQL = szSQL & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    szSQL = szSQL & " FROM Calendario CAL, Equipos EQ"
                                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    szSQL = szSQL & " AND idLoc > 0"
                                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                                    szSQL = szSQL & " AND idEstado <> 100"
                                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idLoc"
                                Case Else
                                    szSQL = ""
                                    szSQL = szSQL & "SELECT DISTINCT CAL.idLoc as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    szSQL = szSQL & " FROM Calendario CAL, Equipos EQ"
                                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    szSQL = szSQL & " AND idLoc > 0"
                                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                                    szSQL = szSQL & " AND idEstado <> 100"
                                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idLoc"
                                    szSQL = szSQL & " UNION "
                                    szSQL = szSQL & "SELECT DISTINCT CAL.idVis as idEq, CAL.Grupo as Gr, 0 as idDobles "
                                    szSQL = szSQL & " FROM Calendario CAL, Equipos EQ"
                                    szSQL = szSQL & " WHERE idCompe =" & Trim(strCompe.idCompe)
                                    szSQL = szSQL & " AND idVis > 0"
                                    szSQL = szSQL & " AND CodFase = " & Trim(iCodFase)
                                    szSQL = szSQL & " AND idEstado <> 100"
                                    szSQL = szSQL & " AND EQ.idEquipo = CAL.idVis"
                            End Select

                    End Select
            End Select

            ' szSQL is always set at this point, because every nested Select above ends in a Case
            ' Else.
            aEquipos = New ADODB.Recordset
            aEquipos.Open(szSQL, bdMySQL)

            ' One DataRow is added per query row. Since UNION removes duplicates on all three
            ' columns together, the same team found in two groups gives two separate rows.
            Do While Not aEquipos.EOF
                dr1 = dt1.NewRow
                dr1("idCompe") = strCompe.idCompe
                'MODIFICACION AL BUSCAR EQUIPOS
                If aEquipos.Fields("idDobles").Value = 0 Then
                    dr1("idEquipo") = aEquipos.Fields("idEq").Value
                    ' The team name is looked up only in debug mode; otherwise nbEquipo is left
                    ' unset.
                    If Datos_Param.idDebug = 1 Then dr1("nbEquipo") = GetNbEquipo(aEquipos.Fields("idEq").Value)
                Else
                    If Datos_Param.idDebug = 1 Then dr1("nbEquipo") = ""
                    dr1("idEquipo") = aEquipos.Fields("idDobles").Value
                End If
                'Codigo propio (elegimos los datos de calendario)
                dr1("CodFase") = iCodFase
                ' Every row gets strClf.iJorFin as its round, whatever rounds the calendar holds
                ' for that team.
                dr1("Jornada") = strClf.iJorFin
                ' A NULL group becomes an empty string, so Grupo never holds DBNull.
                If Not IsDBNull(aEquipos.Fields("Gr").Value) Then
                    dr1("Grupo") = Trim(aEquipos.Fields("Gr").Value)
                Else
                    dr1("Grupo") = ""
                End If
                ' Columns from index 6 on hold the counters. Zeroing them matters because
                ' Clf_CalculosGeneralesDS adds into PJ, PG, GF and the rest, and adding a number
                ' to DBNull would throw.
                For j = 6 To dt1.Columns.Count - 1
                    dr1(j) = 0
                Next j
                dt1.Rows.Add(dr1)

                aEquipos.MoveNext()
            Loop
            aEquipos.Close()
            aEquipos = Nothing

        Catch e As Exception
            GetEquiposFromCalendarioDS = -1000
            WriteLog(e.ToString)
        End Try

        ' The debug dump runs after the Try, so it also records a partly filled table when the
        ' query failed.
        If Datos_Param.idDebug = 1 Then WriteToFileDataTable("GetEquiposFromCalendarioDS", ds1, szTabla)

    End Function

#End Region

#Region "CLASIFICACIONES"
    '******************************************************************************************************************
    '****Procedimiento            : Clf_CalculosGenerales                                                             ***                                                                
    '****Descripcion             : Cálculos para rellenar los totales de la tabla que contiene los datos de la clasif**
    '******************************************************************************************************************
    Public Function Clf_CalculosGeneralesDS(ByVal ds1 As DataSet, ByVal szTabla As String, ByVal iCodFase As Short, ByVal iJorInicial As Short, ByVal iJorFinal As Short) As Integer
        ' Adds match totals for rounds iJorInicial to iJorFinal of phase iCodFase into every row
        ' of szTabla whose idCompe is the current competition. Returns 0, or -10000 if anything in
        ' the main loop throws.
        Dim j As Short
        Dim iNumpj As Integer
        Dim iSumaGf As Integer
        Dim iSumaGc As Integer
        Dim szSQL As String
        Dim aEquipos As ADODB.Recordset
        Dim i As Short
        Dim szLV As String
        Dim iSanciones As Integer

        Dim szCalendario As String
        ' Davis competitions keep their results in CalendarioDavis; this table name is spliced
        ' into every query below.
        If strCompe.idTipoCompe = TIPO_COPADAVIS Then
            'Tipo 11 Copa Davis
            szCalendario = "CalendarioDavis"
        Else
            szCalendario = "Calendario"
        End If

        Dim szQuery As String
        Dim rsCalendario As ADODB.Recordset
        Dim szEquipo As String
        Dim drsEquipos() As DataRow
        Dim szCampoEq1 As String
        Dim szCampoEq2 As String
        Dim dt1 As DataTable
        dt1 = ds1.Tables(szTabla)

            'MODIFICACION AL BUSCAR CONTRARIOS
            'Revisamos diferencia de grupos-individuales para cada deporte
            Select Case strCompe.idDeporte
                ' The columns searched must hold the same kind of id that
                ' GetEquiposFromCalendarioDS stored in idEquipo. Tennis in Division 2 matches
                ' against idEquipoLoc/idEquipoVis; every other case matches against idLoc/idVis.
                Case DEP_TENIS_FEM, DEP_TENIS_MIX, DEP_TENIS_MAS
                    If strCompe.Division = 2 Then
                        szCampoEq1 = "idEquipoLoc"
                        szCampoEq2 = "idEquipoVis"
                    Else
                        szCampoEq1 = "idLoc"
                        szCampoEq2 = "idVis"
                    End If
                Case Else
                    szCampoEq1 = "idLoc"
                    szCampoEq2 = "idVis"
            End Select

            ' Preset to success; only the outer Catch changes it.
            Clf_CalculosGeneralesDS = 0
            Try
                'SELECCIONAMOS LOS EQUIPOS DE LA FASE/GRUPO
                drsEquipos = dt1.Select("idCompe = " & Trim(strCompe.idCompe))


                ' Each team is updated in place through its DataRow. If one team throws, the teams
                ' before it keep their new totals and the rest stay as they were.
                For i = 0 To UBound(drsEquipos)
                    'PASAMOS UNA ÚNICA CONSULTA PARA TODOS LOS CÁLCULOS
                    szQuery = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & szCalendario
                    szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    ' The team id comes from the standings row. It is matched against szCampoEq1
                    ' in the local parts and against szCampoEq2 in the visiting parts.
                    szQuery = szQuery & " AND " & szCampoEq1 & " = " & Trim(drsEquipos(i).Item("idEquipo"))
                    szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                    ' The round range is inclusive at both ends: iJorInicial 1 and iJorFinal 10
                    ' take rounds 1 through 10.
                    szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                    szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                    ' With iClfFin 1 only idEstado 7 counts. Otherwise any idEstado from 1 to 7
                    ' counts, so matches in states 1 to 6 also add to the totals.
                    If Datos_Param.iClfFin = 1 Then
                        szQuery = szQuery & " AND idEstado = 7"
                    Else
                        szQuery = szQuery & " AND idEstado > 0"
                        szQuery = szQuery & " AND idEstado <= 7"
                    End If
                    ' PL needs ResLoc < ResVis, the team losing as local. PV below uses the
                    ' opposite comparison because there the team is the visitor.
                    szQuery = szQuery & " AND ResLoc < ResVis"
                    szQuery = szQuery & " UNION ALL "
                    szQuery = szQuery & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & szCalendario
                    szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szQuery = szQuery & " AND " & szCampoEq2 & " = " & Trim(drsEquipos(i).Item("idEquipo"))
                    szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                    szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                    szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                    If Datos_Param.iClfFin = 1 Then
                        szQuery = szQuery & " AND idEstado = 7"
                    Else
                        szQuery = szQuery & " AND idEstado > 0"
                        szQuery = szQuery & " AND idEstado <= 7"
                    End If
                    szQuery = szQuery & " AND ResLoc > ResVis"
                    szQuery = szQuery & " UNION ALL "
                    szQuery = szQuery & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & szCalendario
                    szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szQuery = szQuery & " AND " & szCampoEq1 & " = " & Trim(drsEquipos(i).Item("idEquipo"))
                    szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                    szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                    szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                    If Datos_Param.iClfFin = 1 Then
                        szQuery = szQuery & " AND idEstado = 7"
                    Else
                        szQuery = szQuery & " AND idEstado > 0"
                        szQuery = szQuery & " AND idEstado <= 7"
                    End If
                    ' A local win is ResLoc > ResVis; GV below reverses the comparison for the
                    ' visitor.
                    szQuery = szQuery & " AND ResLoc > ResVis"
                    szQuery = szQuery & " UNION ALL "
                    szQuery = szQuery & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & szCalendario
                    szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szQuery = szQuery & " AND " & szCampoEq2 & " = " & Trim(drsEquipos(i).Item("idEquipo"))
                    szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                    szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                    szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                    If Datos_Param.iClfFin = 1 Then
                        szQuery = szQuery & " AND idEstado = 7"
                    Else
                        szQuery = szQuery & " AND idEstado > 0"
                        szQuery = szQuery & " AND idEstado <= 7"
                    End If
                    szQuery = szQuery & " AND ResLoc < ResVis"
                    szQuery = szQuery & " UNION ALL "
                    szQuery = szQuery & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM " & szCalendario
                    szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szQuery = szQuery & " AND " & szCampoEq1 & " = " & Trim(drsEquipos(i).Item("idEquipo"))
                    szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                    szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                    szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                    If Datos_Param.iClfFin = 1 Then
                        szQuery = szQuery & " AND idEstado = 7"
                    Else
                        szQuery = szQuery & " AND idEstado > 0"
                        szQuery = szQuery & " AND idEstado <= 7"
                    End If
                    ' Draws match ResLoc = ResVis on either side, tagged EL for local and EV for
                    ' visiting.
                    szQuery = szQuery & " AND ResLoc = ResVis"
                    szQuery = szQuery & " UNION ALL "
                    szQuery = szQuery & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM " & szCalendario
                    szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                    szQuery = szQuery & " AND " & szCampoEq2 & " = " & Trim(drsEquipos(i).Item("idEquipo"))
                    szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                    szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                    szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                    If Datos_Param.iClfFin = 1 Then
                        szQuery = szQuery & " AND idEstado = 7"
                    Else
                        szQuery = szQuery & " AND idEstado > 0"
                        szQuery = szQuery & " AND idEstado <= 7"
                    End If
                    szQuery = szQuery & " AND ResLoc = ResVis"
                    rsCalendario = New ADODB.Recordset
                    rsCalendario.Open(szQuery, bdMySQL)

                    ' Worked example with pGanar 3 and pEmpatar 1. Two local wins, 3-1 and 2-0,
                    ' give GL with NPJ 2, NGF 5, NGC 1. One away draw, 1-1, gives EV with NPJ 1,
                    ' NGF 1, NGC 1. The team ends with PJ 3, PG 2, PE 1, PJC 2, PJF 1, Puntos 7,
                    ' PuntosC 6, PuntosF 1, GF 6 and GC 2.
                    While Not rsCalendario.EOF
                        ' PJ takes NPJ from all six rows, so it equals wins plus draws plus losses
                        ' in the range.
                        drsEquipos(i).Item("PJ") = drsEquipos(i).Item("PJ") + rsCalendario.Fields("NPJ").Value
                        szLV = Trim(rsCalendario.Fields("LV").Value)
                        ' Each label adds to the overall counters (PG/PP/PE, Puntos, GF, GC) and
                        ' to the matching C columns for local rows or F columns for visiting rows.
                        ' So each overall total equals its C plus F totals, until sanctions adjust
                        ' Puntos and GC below.
                        Select Case szLV
                            Case "GL"
                                drsEquipos(i).Item("PJC") = drsEquipos(i).Item("PJC") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PG") = drsEquipos(i).Item("PG") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PGC") = drsEquipos(i).Item("PGC") + rsCalendario.Fields("NPJ").Value
                                ' Points are the match count times strClf.pGanar here, pPerder for
                                ' losses and pEmpatar for draws.
                                drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") + (rsCalendario.Fields("NPJ").Value * strClf.pGanar)
                                drsEquipos(i).Item("PuntosC") = drsEquipos(i).Item("PuntosC") + (rsCalendario.Fields("NPJ").Value * strClf.pGanar)
                                drsEquipos(i).Item("GF") = drsEquipos(i).Item("GF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GFC") = drsEquipos(i).Item("GFC") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + rsCalendario.Fields("NGC").Value
                                drsEquipos(i).Item("GCC") = drsEquipos(i).Item("GCC") + rsCalendario.Fields("NGC").Value
                            Case "GV"
                                drsEquipos(i).Item("PJF") = drsEquipos(i).Item("PJF") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PG") = drsEquipos(i).Item("PG") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PGF") = drsEquipos(i).Item("PGF") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") + (rsCalendario.Fields("NPJ").Value * strClf.pGanar)
                                drsEquipos(i).Item("PuntosF") = drsEquipos(i).Item("PuntosF") + (rsCalendario.Fields("NPJ").Value * strClf.pGanar)
                                drsEquipos(i).Item("GF") = drsEquipos(i).Item("GF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GFF") = drsEquipos(i).Item("GFF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + rsCalendario.Fields("NGC").Value
                                drsEquipos(i).Item("GCF") = drsEquipos(i).Item("GCF") + rsCalendario.Fields("NGC").Value
                            Case "PL"
                                drsEquipos(i).Item("PJC") = drsEquipos(i).Item("PJC") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PP") = drsEquipos(i).Item("PP") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PPC") = drsEquipos(i).Item("PPC") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") + (rsCalendario.Fields("NPJ").Value * strClf.pPerder)
                                drsEquipos(i).Item("PuntosC") = drsEquipos(i).Item("PuntosC") + (rsCalendario.Fields("NPJ").Value * strClf.pPerder)
                                drsEquipos(i).Item("GF") = drsEquipos(i).Item("GF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GFC") = drsEquipos(i).Item("GFC") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + rsCalendario.Fields("NGC").Value
                                drsEquipos(i).Item("GCC") = drsEquipos(i).Item("GCC") + rsCalendario.Fields("NGC").Value
                            Case "PV"
                                drsEquipos(i).Item("PJF") = drsEquipos(i).Item("PJF") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PP") = drsEquipos(i).Item("PP") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PPF") = drsEquipos(i).Item("PPF") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") + (rsCalendario.Fields("NPJ").Value * strClf.pPerder)
                                drsEquipos(i).Item("PuntosF") = drsEquipos(i).Item("PuntosF") + (rsCalendario.Fields("NPJ").Value * strClf.pPerder)
                                drsEquipos(i).Item("GF") = drsEquipos(i).Item("GF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GFF") = drsEquipos(i).Item("GFF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + rsCalendario.Fields("NGC").Value
                                drsEquipos(i).Item("GCF") = drsEquipos(i).Item("GCF") + rsCalendario.Fields("NGC").Value
                            Case "EL"
                                drsEquipos(i).Item("PJC") = drsEquipos(i).Item("PJC") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PE") = drsEquipos(i).Item("PE") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PEC") = drsEquipos(i).Item("PEC") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") + (rsCalendario.Fields("NPJ").Value * strClf.pEmpatar)
                                drsEquipos(i).Item("PuntosC") = drsEquipos(i).Item("PuntosC") + (rsCalendario.Fields("NPJ").Value * strClf.pEmpatar)
                                drsEquipos(i).Item("GF") = drsEquipos(i).Item("GF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GFC") = drsEquipos(i).Item("GFC") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + rsCalendario.Fields("NGC").Value
                                drsEquipos(i).Item("GCC") = drsEquipos(i).Item("GCC") + rsCalendario.Fields("NGC").Value
                            Case "EV"
                                drsEquipos(i).Item("PJF") = drsEquipos(i).Item("PJF") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PE") = drsEquipos(i).Item("PE") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("PEF") = drsEquipos(i).Item("PEF") + rsCalendario.Fields("NPJ").Value
                                drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") + (rsCalendario.Fields("NPJ").Value * strClf.pEmpatar)
                                drsEquipos(i).Item("PuntosF") = drsEquipos(i).Item("PuntosF") + (rsCalendario.Fields("NPJ").Value * strClf.pEmpatar)
                                drsEquipos(i).Item("GF") = drsEquipos(i).Item("GF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GFF") = drsEquipos(i).Item("GFF") + rsCalendario.Fields("NGF").Value
                                drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + rsCalendario.Fields("NGC").Value
                                drsEquipos(i).Item("GCF") = drsEquipos(i).Item("GCF") + rsCalendario.Fields("NGC").Value
                        End Select

                        rsCalendario.MoveNext()
                    End While
                    rsCalendario.Close()
                    rsCalendario = Nothing

                    'OBTENGO SI EXISTEN PARTIDOS SIN TERMINAR EN LA JORNADA SELECCIONADA
                    Try
                        ' Only when unfinished matches count (iClfFin 0), PST is set to 1 if the
                        ' team has any match in the range with idEstado from 1 to 6. The inner Try
                        ' ignores any error here, so this check never stops the totals. PST is
                        ' never set back to 0 here, so otherwise it keeps its existing value.
                        If Datos_Param.iClfFin = 0 Then

                            szQuery = "SELECT  IFNULL(COUNT(*), 0) AS NPST FROM " & szCalendario
                            szQuery = szQuery & " WHERE idCompe = " & Trim(strCompe.idCompe)
                            szQuery = szQuery & " AND CodFase = " & Trim(iCodFase)
                            szQuery = szQuery & " AND Jornada >= " & Trim(iJorInicial)
                            szQuery = szQuery & " AND Jornada <= " & Trim(iJorFinal)
                            szQuery = szQuery & " AND idEstado > 0 "
                            szQuery = szQuery & " AND idEstado < 7 "
                            ' The OR counts matches on both sides in a single query.
                            szQuery = szQuery & " AND (" & szCampoEq1 & "= " & Trim(drsEquipos(i).Item("idEquipo")) & " OR " & szCampoEq2 & "= " & Trim(drsEquipos(i).Item("idEquipo")) & ")"
                            rsCalendario = New ADODB.Recordset
                            rsCalendario.Open(szQuery, bdMySQL)

                            ' COUNT always returns one row; the EOF check only guards against an
                            ' empty recordset.
                            If Not rsCalendario.EOF Then
                                If rsCalendario.Fields("NPST").Value > 0 Then
                                    drsEquipos(i).Item("PST") = 1
                                End If
                            End If
                            rsCalendario.Close()
                            rsCalendario = Nothing
                        End If
                    Catch ex As Exception
                    End Try

                    ' iSumaGc is reset so that no value left from the previous team carries over.
                    ' The value GetPuntosSancion returns is subtracted from Puntos, and whatever
                    ' iSumaGc holds afterwards is added to GC. Sanctions are requested up to
                    ' iJorFinal; iJorInicial is not passed.
                    iSumaGc = 0
                    drsEquipos(i).Item("Puntos") = drsEquipos(i).Item("Puntos") - GetPuntosSancion(strCompe.idCompe, drsEquipos(i).Item("idEquipo"), iCodFase, iJorFinal, iSumaGc)
                    drsEquipos(i).Item("GC") = drsEquipos(i).Item("GC") + iSumaGc

                Next i
            Catch e As Exception
                ' Unlike GetEquiposFromCalendarioDS, nothing is logged here; only the return value
                ' shows the failure.
                Clf_CalculosGeneralesDS = -10000
            End Try


            ' The dump also runs after a failure, showing the totals as far as they got.
            If Datos_Param.idDebug = 1 Then WriteToFileDataTable("Clf_CalculosGeneralesDS", ds1, szTabla)
    End Function

#End Region


End Module

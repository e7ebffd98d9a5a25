''' <summary>
''' Adjusts the standings rows held in the shared DsClasificacion dataset for the current
''' competition (strCompe.idCompe), mostly by querying the Calendario table over bdMySQL. The point
''' routines select the competition's rows from a named DataTable and run one SQL query per team.
''' Each query is filtered by the phase in strClf, and several also filter by its matchday range and
''' by a match-state range chosen by Datos_Param.iClfFin. The routine then adds to or subtracts from
''' Puntos, GF or GC in place, so calling one twice applies its adjustment twice. Other routines
''' write per-mille ratios into C2 and C3, number Puesto alphabetically within each group, or look
''' up the highest phase and matchday. AnadeColPuntosFavorEnContraSinContarProrroga chains
''' GetRivalesDeTabla and PuntosProrrogas to remove the scores in the columns numbered 5 to 9 from
''' GF and GC.
''' </summary>
Module Mdl_Calculos_2
    ''' <summary>
    ''' Adds every nonzero bonus the calendar records for a team in the current phase to its Puntos
    ''' in ClasificacionTmp, with no matchday or match-state filter.
    ''' </summary>
    Public Sub SumarPuntosDiferenciaGoles()
        Dim i As Integer

        Dim rsElimNJor As ADODB.Recordset
        Dim rowClfDG() As DataRow
        Dim szSQL As String

        Dim dtEnvoClf As DataTable

        dtEnvoClf = DsClasificacion.Tables("ClasificacionTmp")

        ' DataTable.Select returns an empty array when no row matches, so UBound gives -1 and the
        ' loop below does nothing.
        szSQL = "idCompe = " & Trim(strCompe.idCompe)
        rowClfDG = dtEnvoClf.Select(szSQL)

        For i = 0 To UBound(rowClfDG)
            ' Home-side BonusL and away-side BonusV are both aliased Res so one loop can read
            ' them; UNION ALL keeps duplicates, so two matches with the same bonus both count.
            szSQL = "SELECT BonusL as Res FROM Calendario"
            szSQL = szSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            szSQL = szSQL & " AND codFase = " & Trim(strClf.iCodFase)
            szSQL = szSQL & " AND idLoc = " & Trim(rowClfDG(i).Item("idEquipo"))
            szSQL = szSQL & " AND BonusL <> 0"
            szSQL = szSQL & " UNION ALL"
            szSQL = szSQL & " SELECT BonusV as Res FROM Calendario"
            szSQL = szSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            szSQL = szSQL & " AND codFase = " & Trim(strClf.iCodFase)
            szSQL = szSQL & " AND idVis = " & Trim(rowClfDG(i).Item("idEquipo"))
            szSQL = szSQL & " AND BonusV <> 0"

            rsElimNJor = New ADODB.Recordset
            rsElimNJor.Open(szSQL, bdMySQL)

            ' Each returned row adds its bonus: a team with a home bonus of 1 and an away bonus of
            ' -2 ends with Puntos lowered by 1.
            Do While Not rsElimNJor.EOF
                rowClfDG(i).Item("Puntos") = rowClfDG(i).Item("Puntos") + rsElimNJor.Fields("Res").Value
                rsElimNJor.MoveNext()
            Loop
            rsElimNJor.Close()
            rsElimNJor = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Volleyball correction by final set score: for each team of the competition in szTabla it
    ''' adds one point per match lost 2-3 and removes one per match won 3-2, within strClf's phase
    ''' and matchday range. Returns 0, or -10000 if any step throws.
    ''' </summary>
    Public Function FactorCorrectorVolleySegunMarcador(szTabla As String, iCodFase As Int16, iJorInicial As Int16, iJorFinal As Int16) As Integer
        Dim i As Integer
        Dim k As Integer

        Dim rsResultado As ADODB.Recordset
        Dim rowClfTmp() As DataRow
        Dim szSQL As String
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        ' Variable de retorno
        FactorCorrectorVolleySegunMarcador = 0
        Try
            szSQL = "idCompe = " & Trim(strCompe.idCompe)
            rowClfTmp = dtClf.Select(szSQL)

            For i = 0 To UBound(rowClfTmp)
                'Muestra los resultados de los partidos en los que la ida del equipo es mayor que 2 sets y la vuelta menor
                'PL - Partido Local
                'PV - Partido Visitante
                'GL - Ganó según el Marcador Local
                'GV - Ganó según el Marcador Visitante
                'EL - Empató según el Marcador Local
                'EV - Empató según el Marcador Visitante
                'Equipo local en el marcador, existe partido y local gana con marcador 3 a 2 y GLC
                '--------------------------------------------------------------------------------------------- 
                szSQL = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario" &
                        " WHERE idCompe = " & Trim(strCompe.idCompe) &
                        " AND idLoc = " & Trim(rowClfTmp(i).Item("idEquipo")) &
                        " AND CodFase = " & Trim(strClf.iCodFase) &
                        " AND Jornada >= " & Trim(strClf.iJorIni) &
                        " AND Jornada <= " & Trim(strClf.iJorFin)
                ' This first branch counts matches the team played at home and lost 2-3; as an
                ' aggregate without GROUP BY it always yields exactly one row, with NPJ 0 when
                ' nothing matches, so every branch label reaches the Select Case below.
                szSQL = szSQL & " AND ResLoc = 2"
                szSQL = szSQL & " AND ResVis = 3"
                ' With Datos_Param.iClfFin = 1 only matches in state 7 count; otherwise any state
                ' from 1 to 7 does. The same choice is repeated in every branch and in the two
                ' routines that follow.
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND ResLoc < ResVis"
                'Equipo visitante en el marcador, existe partido y visitante gana con marcador 3 a 2 y GVC
                '--------------------------------------------------------------------------------------------- 
                szSQL = szSQL & " UNION ALL "

                ' PV counts matches the team played away and lost 2-3 (home side 3, away side 2).
                szSQL = szSQL & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario" &
                        " WHERE idCompe = " & Trim(strCompe.idCompe) &
                        " AND idVis = " & Trim(rowClfTmp(i).Item("idEquipo")) &
                        " AND CodFase = " & Trim(strClf.iCodFase) &
                        " AND Jornada >= " & Trim(strClf.iJorIni) &
                        " AND Jornada <= " & Trim(strClf.iJorFin)
                szSQL = szSQL & " AND ResLoc = 3"
                szSQL = szSQL & " AND ResVis = 2"
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND ResLoc > ResVis"

                'Equipo local en el marcador, existe partido y local pierde con marcador 2 a 3 y PLC
                '--------------------------------------------------------------------------------------------- 
                szSQL = szSQL & " UNION ALL "

                ' GL counts home matches the team won 3-2.
                szSQL = szSQL & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario" &
                        " WHERE idCompe = " & Trim(strCompe.idCompe) &
                        " AND idLoc = " & Trim(rowClfTmp(i).Item("idEquipo")) &
                        " AND CodFase = " & Trim(strClf.iCodFase) &
                        " AND Jornada >= " & Trim(strClf.iJorIni) &
                        " AND Jornada <= " & Trim(strClf.iJorFin)
                szSQL = szSQL & " AND ResLoc = 3"
                szSQL = szSQL & " AND ResVis = 2"
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND ResLoc > ResVis"

                'Equipo visitante en el marcador, existe partido y local pierde con marcador 2 a 3 y PVC
                '--------------------------------------------------------------------------------------------- 
                szSQL = szSQL & " UNION ALL "

                ' GV counts away matches the team won 3-2.
                szSQL = szSQL & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario" &
                        " WHERE idCompe = " & Trim(strCompe.idCompe) &
                        " AND idVis = " & Trim(rowClfTmp(i).Item("idEquipo")) &
                        " AND CodFase = " & Trim(strClf.iCodFase) &
                        " AND Jornada >= " & Trim(strClf.iJorIni) &
                        " AND Jornada <= " & Trim(strClf.iJorFin)
                szSQL = szSQL & " AND ResVis = 3"
                szSQL = szSQL & " AND ResLoc = 2"
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND ResLoc < ResVis"

                rsResultado = New ADODB.Recordset
                rsResultado.Open(szSQL, bdMySQL)

                ' Four rows come back per team: PL and PV add their counts, GL and GV subtract
                ' theirs. Example: two home matches lost 2-3 and one away match won 3-2 give +2 -
                ' 1 = +1 to Puntos.
                Do While Not rsResultado.EOF
                    Select Case Trim(rsResultado.Fields("LV").Value)
                        Case "GL"
                            'Equipo local pierde, y por lo tanto se le suma un punto (se resta el fallo inicial)
                            rowClfTmp(i).Item("Puntos") = rowClfTmp(i).Item("Puntos") - rsResultado.Fields("NPJ").Value
                        Case "GV"
                            'Equpo visitante pierde, y por lo tanto se le suma un punto
                            rowClfTmp(i).Item("Puntos") = rowClfTmp(i).Item("Puntos") - rsResultado.Fields("NPJ").Value
                        Case "PL"
                            'Equipo local gana, y por lo tanto se le suma un punto
                            rowClfTmp(i).Item("Puntos") = rowClfTmp(i).Item("Puntos") + rsResultado.Fields("NPJ").Value
                        Case "PV"
                            'Equipo visitante pierde, y por lo tanto se le suma un punto
                            rowClfTmp(i).Item("Puntos") = rowClfTmp(i).Item("Puntos") + rsResultado.Fields("NPJ").Value
                        Case "EL"
                            'NADA, EMPATAN
                        Case "EV"
                            'NADA, EMPATAN
                    End Select
                    rsResultado.MoveNext()
                Loop

                rsResultado.Close()
                rsResultado = Nothing
            Next
        Catch ex As Exception
            ' The error code replaces the 0 return, but the exception ends the loop at the failing
            ' team, so teams handled before it keep their adjusted Puntos.
            FactorCorrectorVolleySegunMarcador = -10000
        End Try
    End Function

    ''' <summary>
    ''' For each team of the competition in szTabla, counts matches in strClf's phase and matchday
    ''' range where the flag on the team's own side is set (RotL at home, RotV away), then adds that
    ''' count times strClf.pEmpatar to Puntos. Returns 0, or -10000 if anything throws.
    ''' </summary>
    Public Function SumarPuntosPorPerderProrrogaPenaltys(szTabla As String, iCodFase As Int16, iJorInicial As Int16, iJorFinal As Int16) As Integer
        Dim i As Integer

        Dim rsElimNJor As ADODB.Recordset
        Dim rowClfTmp() As DataRow
        Dim szSQL As String
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        SumarPuntosPorPerderProrrogaPenaltys = 0
        Try
            szSQL = "idCompe = " & Trim(strCompe.idCompe)
            rowClfTmp = dtClf.Select(szSQL)

            For i = 0 To UBound(rowClfTmp)
                ' COUNT returns one row even with no match; the two parenthesised blocks repeat
                ' the same filters for the home and the away role.
                szSQL = "SELECT COUNT(RotL) FROM Calendario"
                szSQL = szSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                szSQL = szSQL & " AND (("
                szSQL = szSQL & " idLoc = " & Trim(rowClfTmp(i).Item("idEquipo"))
                szSQL = szSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                szSQL = szSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                szSQL = szSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND RotL = 1"
                szSQL = szSQL & ") OR ("
                szSQL = szSQL & " idVis = " & Trim(rowClfTmp(i).Item("idEquipo"))
                szSQL = szSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                szSQL = szSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                szSQL = szSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND RotV = 1"
                szSQL = szSQL & ")) "

                rsElimNJor = New ADODB.Recordset
                rsElimNJor.Open(szSQL, bdMySQL)

                If Not rsElimNJor.EOF Then
                    ' Example: three flagged matches with pEmpatar = 1 add 3 points.
                    rowClfTmp(i).Item("Puntos") = rowClfTmp(i).Item("Puntos") + (rsElimNJor.Fields(0).Value * strClf.pEmpatar)
                End If

                rsElimNJor.Close()
                rsElimNJor = Nothing
            Next
        Catch ex As Exception
            SumarPuntosPorPerderProrrogaPenaltys = -10000
        End Try
    End Function

    ''' <summary>
    ''' Mirror of SumarPuntosPorPerderProrrogaPenaltys: the flag is read on the opponent's side
    ''' (RotV when the team is at home, RotL when away) and the count times strClf.pEmpatar is
    ''' subtracted. Running both on one table gives a flagged match +pEmpatar for one side and
    ''' -pEmpatar for the other.
    ''' </summary>
    Public Function RestarPuntosPorGanarProrrogaPenaltys(szTabla As String, iCodFase As Int16, iJorInicial As Int16, iJorFinal As Int16) As Integer
        Dim i As Integer

        Dim rsElimNJor As ADODB.Recordset
        Dim rowClfTmp() As DataRow
        Dim szSQL As String
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        RestarPuntosPorGanarProrrogaPenaltys = 0
        Try
            szSQL = "idCompe = " & Trim(strCompe.idCompe)
            rowClfTmp = dtClf.Select(szSQL)

            For i = 0 To UBound(rowClfTmp)
                szSQL = "SELECT COUNT(RotL) FROM Calendario"
                szSQL = szSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                szSQL = szSQL & " AND (("
                szSQL = szSQL & " idLoc = " & Trim(rowClfTmp(i).Item("idEquipo"))
                szSQL = szSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                szSQL = szSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                szSQL = szSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND RotV = 1"
                szSQL = szSQL & ") OR ("
                szSQL = szSQL & " idVis = " & Trim(rowClfTmp(i).Item("idEquipo"))
                szSQL = szSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                szSQL = szSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                szSQL = szSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    szSQL = szSQL & " AND idEstado = 7"
                Else
                    szSQL = szSQL & " AND idEstado > 0"
                    szSQL = szSQL & " AND idEstado <= 7"
                End If
                szSQL = szSQL & " AND RotL = 1"
                szSQL = szSQL & ")) "

                rsElimNJor = New ADODB.Recordset
                rsElimNJor.Open(szSQL, bdMySQL)

                If Not rsElimNJor.EOF Then
                    ' Example: two matches with the opponent's flag set and pEmpatar = 2 remove 4
                    ' points.
                    rowClfTmp(i).Item("Puntos") = rowClfTmp(i).Item("Puntos") - (rsElimNJor.Fields(0).Value * strClf.pEmpatar)
                End If

                rsElimNJor.Close()
                rsElimNJor = Nothing
            Next
        Catch ex As Exception
            RestarPuntosPorGanarProrrogaPenaltys = -10000
        End Try
    End Function

    ''' <summary>
    ''' Writes scaled ratios for each team of the competition: C2 = GF * 1000 \ GC and C3 = GTF *
    ''' 1000 \ GTC, with integer division that truncates, so GF 75 and GC 60 give 1250.
    ''' </summary>
    Public Sub CalcularCocientePuntos(szTabla As String)
        Dim i As Integer

        Dim rowClfTmp() As DataRow
        Dim szSQL As String
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        szSQL = "idCompe = " & Trim(strCompe.idCompe)
        rowClfTmp = dtClf.Select(szSQL)

        For i = 0 To UBound(rowClfTmp)
            ' Integer division by zero raises an error, so the numerator times 1000 is stored
            ' instead; GF 5 with GC 0 gives 5000.
            If rowClfTmp(i).Item("GC") <> 0 Then
                rowClfTmp(i).Item("C2") = (rowClfTmp(i).Item("GF") * 1000) \ rowClfTmp(i).Item("GC")
            Else
                rowClfTmp(i).Item("C2") = rowClfTmp(i).Item("GF") * 1000
            End If

            If rowClfTmp(i).Item("GTC") <> 0 Then
                rowClfTmp(i).Item("C3") = (rowClfTmp(i).Item("GTF") * 1000) \ rowClfTmp(i).Item("GTC")
            Else
                rowClfTmp(i).Item("C3") = rowClfTmp(i).Item("GTF") * 1000
            End If
        Next
    End Sub

    ''' <summary>
    ''' Like CalcularCocientePuntos, but each ratio is taken over the total of both columns, giving
    ''' a share in thousandths: GF 3 and GC 1 give 3000 \ 4 = 750 in C2, and C3 does the same with
    ''' GTF and GTC.
    ''' </summary>
    Public Sub CalcularCocientePuntosGanados_Totales(szTabla As String)
        Dim i As Integer

        Dim rowClfTmp() As DataRow
        Dim szSQL As String
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        szSQL = "idCompe = " & Trim(strCompe.idCompe)
        rowClfTmp = dtClf.Select(szSQL)

        For i = 0 To UBound(rowClfTmp)
            ' When the total is zero the fallback GF * 1000 is stored, which is 0 when both
            ' columns are 0.
            If rowClfTmp(i).Item("GF") + rowClfTmp(i).Item("GC") <> 0 Then
                rowClfTmp(i).Item("C2") = (rowClfTmp(i).Item("GF") * 1000) \ (rowClfTmp(i).Item("GC") + rowClfTmp(i).Item("GF"))
            Else
                rowClfTmp(i).Item("C2") = rowClfTmp(i).Item("GF") * 1000
            End If

            If rowClfTmp(i).Item("GTC") + rowClfTmp(i).Item("GTF") <> 0 Then
                rowClfTmp(i).Item("C3") = (rowClfTmp(i).Item("GTF") * 1000) \ (rowClfTmp(i).Item("GTC") + rowClfTmp(i).Item("GTF"))
            Else
                rowClfTmp(i).Item("C3") = rowClfTmp(i).Item("GTF") * 1000
            End If
        Next
    End Sub

    ''' <summary>
    ''' Numbers Puesto from 1 within each group in alphabetical order of nbEquipo, restarting at 1
    ''' for every group.
    ''' </summary>
    Public Sub OrdenarPorOrdenAlfabetico(szTabla As String)
        Dim k As Integer, j As Integer, z As Integer
        Dim szSQL As String, szSort As String

        Dim rowClfTmp() As DataRow
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        ' For Futsal, Voleibol and BSK, nbEquipo is left as it is; for any other sport each row's
        ' name is first refreshed with GetNbEquipo so the sort below uses it.
        Select Case strCompe.idDeporte
            Case Deporte.Futsal, Deporte.Voleibol, Deporte.BSK
            Case Else
                szSQL = "idCompe = " & Trim(strCompe.idCompe)
                rowClfTmp = dtClf.Select(szSQL)

                For k = 0 To UBound(rowClfTmp)
                    rowClfTmp(k).Item("nbEquipo") = GetNbEquipo(rowClfTmp(k).Item("idEquipo"))
                Next k
        End Select

        j = 0
        ' Groups are gathered from every row of the table, not only the current competition; a
        ' group with no row in this competition yields an empty array and numbers nothing.
        Dim diffGrupos = (From row In dtClf _
                         Select row.Field(Of String)("Grupo")).Distinct()
        For k = 0 To diffGrupos.Count - 1
            Try
                szSQL = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo ='" & Trim(diffGrupos(k)) & "'"
                szSort = "nbEquipo"

                ' Select with a sort string returns the rows ordered by nbEquipo ascending, so
                ' Puesto follows that order: names Alba, Beta and Cota get 1, 2 and 3.
                rowClfTmp = dtClf.Select(szSQL, szSort)

                '''' Puesto
                j = 1                 '''' Puesto
                For z = 0 To UBound(rowClfTmp)
                    rowClfTmp(z).Item("Puesto") = j   '''' Puesto
                    j = j + 1                         '''' Puesto
                Next

            Catch ex As Exception
                ' A failure in one group is logged and the loop goes on with the next group,
                ' leaving that group's Puesto values unchanged or only partly set.
                WriteLog(ex.ToString)
            End Try
        Next


    End Sub

    ''' <summary>
    ''' Returns the highest CodFase in the competition's calendar: -1 when there is none or the
    ''' query fails, and 0 only if the recordset comes back with no row.
    ''' </summary>
    Public Function GetFaseMasAlta() As Int16
        Try
            Dim rsFase As ADODB.Recordset
            Dim szSQL As String

            szSQL = "SELECT MAX( CodFase ) FROM Calendario WHERE idCompe = " & Trim(strCompe.idCompe)

            rsFase = New ADODB.Recordset
            rsFase.Open(szSQL, bdMySQL)

            ' MAX over no rows still returns one row holding NULL, so an empty calendar returns -1.
            If Not rsFase.EOF AndAlso IsDBNull(rsFase.Fields(0).Value) Then
                GetFaseMasAlta = -1
            ElseIf Not rsFase.EOF Then
                ' The MAX value is converted to Int16 on assignment.
                GetFaseMasAlta = rsFase.Fields(0).Value
            Else
                GetFaseMasAlta = 0
            End If

            rsFase.Close()
            rsFase = Nothing

        Catch ex As Exception
            GetFaseMasAlta = -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest Jornada of the given phase in the competition's calendar, or 0 when none
    ''' exists. Unlike GetFaseMasAlta, it has no error handler, so a failing query reaches the
    ''' caller.
    ''' </summary>
    Public Function GetJornadaMasAlta(iCodFase As Int16) As Int16
        Dim rsJornada As ADODB.Recordset
        Dim szSQL As String

        szSQL = "SELECT MAX( Jornada ) FROM Calendario WHERE idCompe = " & Trim(strCompe.idCompe) & " AND CodFase = " & Trim(iCodFase)

        rsJornada = New ADODB.Recordset
        rsJornada.Open(szSQL, bdMySQL)

        If Not rsJornada.EOF AndAlso Not IsDBNull(rsJornada.Fields(0).Value) Then
            GetJornadaMasAlta = rsJornada.Fields(0).Value
        Else
            GetJornadaMasAlta = 0
        End If

        rsJornada.Close()
        rsJornada = Nothing
    End Function

    ''' <summary>
    ''' Removes from each team's GF and GC the scores that PuntosProrrogas sums from the columns
    ''' numbered 5 to 9, counting only matches against the other teams of szTabla.
    ''' </summary>
    Public Sub AnadeColPuntosFavorEnContraSinContarProrroga(szTabla As String)
        Dim k As Integer

        Dim rowClfTmp() As DataRow
        Dim szSQL As String, szRivales As String
        Dim dtClf As DataTable

        dtClf = DsClasificacion.Tables(szTabla)

        szSQL = "idCompe = " & Trim(strCompe.idCompe)
        rowClfTmp = dtClf.Select(szSQL)

        For k = 0 To UBound(rowClfTmp)
            ' The rivals list is rebuilt for each team because it leaves out that team itself.
            szRivales = GetRivalesDeTabla(szTabla, rowClfTmp(k).Item("idEquipo"))
            ' Type 1 returns the team's own scores and so lowers GF; type 2 returns its opponents'
            ' scores and lowers GC. The row's own idCompe and CodFase are passed, not strCompe or
            ' strClf.
            rowClfTmp(k).Item("GF") = rowClfTmp(k).Item("GF") - PuntosProrrogas(rowClfTmp(k).Item("idCompe"), rowClfTmp(k).Item("idEquipo"), rowClfTmp(k).Item("CodFase"), szRivales, 1)
            rowClfTmp(k).Item("GC") = rowClfTmp(k).Item("GC") - PuntosProrrogas(rowClfTmp(k).Item("idCompe"), rowClfTmp(k).Item("idEquipo"), rowClfTmp(k).Item("CodFase"), szRivales, 2)
        Next
    End Sub

    ''' <summary>
    ''' Sums the columns numbered 5 to 9 over one team's matches in one phase, with no matchday or
    ''' state filter. With iTipo 1 it takes Resl5-9 from home matches and Resv5-9 from away matches,
    ''' the team's own scores; any other iTipo swaps the roles and returns the opponents' scores.
    ''' </summary>
    Public Function PuntosProrrogas(idCompe As Integer, idEquipo As Integer, codFase As Integer, sRivales As String, iTipo As Int16) As Integer
        Dim k As Integer, i As Integer

        Dim rsPuntos As ADODB.Recordset
        Dim szLoc As String, szVis As String
        Dim szSQL As String

        Try
            PuntosProrrogas = 0

            If iTipo = 1 Then
                szLoc = "idLoc"
                szVis = "idVis"
            Else
                szLoc = "idVis"
                szVis = "idLoc"
            End If
            szSQL = "SELECT Resl5, Resl6, Resl7, Resl8, Resl9 FROM Calendario WHERE " & szLoc & " = " & Trim(idEquipo) & " AND idCompe = " & Trim(idCompe) & " AND CodFase = " & Trim(codFase)
            ' An empty sRivales leaves the rival filter out, so every match of the team in the
            ' phase counts.
            If sRivales <> "" Then
                szSQL = szSQL & " AND " & szVis & " IN(" & sRivales & ")"
            End If

            PuntosProrrogas = 0
            rsPuntos = New ADODB.Recordset
            rsPuntos.Open(szSQL, bdMySQL)
            Do While Not rsPuntos.EOF
                For i = 0 To rsPuntos.Fields.Count - 1
                    ' Every selected column of every row is added: a home match with Resl5-9 of
                    ' 2,0,0,0,0 and an away match with Resv5-9 of 0,3,0,0,0 give 5 for iTipo 1.
                    PuntosProrrogas = PuntosProrrogas + rsPuntos.Fields(i).Value
                Next
                rsPuntos.MoveNext()
            Loop
            rsPuntos.Close()
            rsPuntos = Nothing


            ' The second pass swaps the side columns and adds onto the running total from the
            ' first pass.
            If iTipo = 1 Then
                szLoc = "idVis"
                szVis = "idLoc"
            Else
                szLoc = "idLoc"
                szVis = "idVis"
            End If
            szSQL = "SELECT Resv5, Resv6, Resv7, Resv8, Resv9 FROM Calendario WHERE " & szLoc & " = " & Trim(idEquipo) & " AND idCompe = " & Trim(idCompe) & " AND CodFase = " & Trim(codFase)
            If sRivales <> "" Then
                szSQL = szSQL & " AND " & szVis & " IN(" & sRivales & ")"
            End If

            rsPuntos = New ADODB.Recordset
            rsPuntos.Open(szSQL, bdMySQL)
            Do While Not rsPuntos.EOF
                For i = 0 To rsPuntos.Fields.Count - 1
                    PuntosProrrogas = PuntosProrrogas + rsPuntos.Fields(i).Value
                Next
                rsPuntos.MoveNext()
            Loop
            rsPuntos.Close()
            rsPuntos = Nothing

        Catch ex As Exception
            ' Any failure, such as a value that cannot be added, discards the partial sum and
            ' returns 0.
            PuntosProrrogas = 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of every other team id of the current competition in szTabla,
    ''' ready for an SQL IN list. For ids 4, 7 and 9 and idEquipo 7 it returns 4,9, and a team alone
    ''' gives an empty string.
    ''' </summary>
    Public Function GetRivalesDeTabla(szTabla As String, idEquipo As Integer) As String
        Dim k As Integer
        Dim rowClfTmp() As DataRow
        Dim szSQL As String

        Dim dtClf As DataTable
        Dim szRivales As String

        szRivales = ""
        dtClf = DsClasificacion.Tables(szTabla)

        szSQL = "idCompe = " & Trim(strCompe.idCompe)
        szSQL = szSQL & " AND idEquipo <> " & Trim(idEquipo)
        rowClfTmp = dtClf.Select(szSQL)

        For k = 0 To UBound(rowClfTmp)
            If szRivales = "" Then
                szRivales = Trim(rowClfTmp(k).Item("idEquipo"))
            Else
                szRivales = szRivales & "," & Trim(rowClfTmp(k).Item("idEquipo"))
            End If
        Next

        GetRivalesDeTabla = szRivales
    End Function

End Module

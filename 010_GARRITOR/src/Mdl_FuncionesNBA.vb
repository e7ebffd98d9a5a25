' Ranks the teams of one competition, held as rows of a table in the shared DsClasificacion
' dataset, first by division and then by conference, and computes games behind. Win ratios scaled
' by 1000 are built from counts that CalculoPartidosJugadosEnConferencia adds up from Calendario
' queries: C1 overall, C2 conference and C3 division. These ratios must be filled before
' ClasificarConferencias sorts on them. Ties are broken by copying the tied teams into a scratch
' table named ClasificacionTmp1, ranking them there with head-to-head and playoff-rival ratios,
' and mapping their local places back onto the main table. All filters read the shared strCompe,
' strClf and Datos_Param settings.
Imports ADODB
Imports OE_DLL_XML_MYSQL
Module Mdl_FuncionesNBA

#Region "Calculo del GB"

    ''' <summary>
    ''' For each distinct Grupo, finds the leader and stores in GB how many games behind it every
    ''' other team is, scaled by 100 so that half games survive as integers. Any exception ends the
    ''' loop silently, and the groups not yet reached keep their previous GB.
    ''' </summary>
    Public Sub CalculoGB(szTabla As String)
        Dim i As Short
        Dim j As Short
        Dim nGB As Integer
        Dim Rows() As DataRow
        Dim Rows1() As DataRow
        Dim sOrden As String
        Dim sWhere As String
        Dim Equipo As DataTable
        Dim Grupos As IEnumerable(Of String)
        Try
            Equipo = DsClasificacion.Tables(szTabla)

            ' Collects the distinct group codes over all rows, whatever their idCompe. A group
            ' that belongs only to another competition gives no rows below and is skipped.
            Grupos = (From item In Equipo
                         Select item.Field(Of String)("Grupo")).Distinct

            ' Grupos is a deferred Distinct query, so its Count and each Grupos(i) enumerate it
            ' again over the current rows.
            For i = 0 To Grupos.Count - 1
                sWhere = " idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND Grupo = '" & Trim(Grupos(i)) & "'"

                sOrden = "Puntos DESC, PG DESC"

                ' Rows(0) is the group leader: highest Puntos, then most wins. A group with no row
                ' for this competition makes Rows empty, and that group is skipped.
                Rows = Equipo.Select(sWhere, sOrden)
                If Rows.Length = 0 Then Continue For

                sWhere = "idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND Grupo = '" & Trim(Grupos(i)) & "'"
                ' Selects every other team of the same group and competition. The leader is left
                ' out, so its GB is set only after the loop.
                sWhere = sWhere & " AND idEquipo <> " & Trim(Rows(0)("idEquipo"))

                Rows1 = Equipo.Select(sWhere)

                ' A group with a single team leaves Rows1 empty, UBound gives -1, and only the
                ' leader's GB is written.
                For j = 0 To UBound(Rows1)
                    ' Games behind before halving is (leader wins − team wins) + (team losses −
                    ' leader losses). Example: a leader at 40-10 and a team at 35-15 give 5 + 5 =
                    ' 10.
                    nGB = (Rows(0)("PG") - Rows1(j)("PG")) + (Rows1(j)("PP") - Rows(0)("PP"))
                    ' Scaling by 100 and then halving is exact because nGB * 100 is even. So 10
                    ' becomes 500 (5.0 games), and an odd 3 becomes 150 (1.5 games).
                    nGB = CInt(((nGB * 100) / 2))
                    Rows1(j)("GB") = nGB

                Next
                Rows(0)("GB") = 0
            Next

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Calcular las conferencias"

    ''' <summary>
    ''' Runs the full conference ranking. Division places come first, because the conference sort
    ''' uses PuestoDi as its second key and the tiebreak reads the division Puesto. Then each of the
    ''' two conferences gets an initial PuestoCo followed by tiebreaking, and games behind is
    ''' computed last. C1 and C3 must already be computed on szTabla.
    ''' </summary>
    Public Sub ClasificarConferencias(szTabla As String)
        Dim nPuestoCo As Short
        Dim Grupos As String
        Dim i As Integer
        Dim iGrupo As Short
        CLasificarPorDivision(szTabla)
        ' With iGrupo 1 the list becomes '11','12',...,'19', and with iGrupo 2 it becomes
        ' '21',...,'29', ready to drop inside an IN (...) filter. Codes 10 and 20 are in neither
        ' list.
        For iGrupo = 1 To 2
            Grupos = ""
            For i = 1 To 9
                If Grupos = "" Then
                    ' Trim turns the number into text, so (1 * 10) + 3 becomes 13 and is quoted as
                    ' '13'. The comma is added only from the second item on.
                    Grupos = Grupos & "'" & Trim((iGrupo * 10) + i) & "'"
                Else
                    Grupos = Grupos & ",'" & Trim((iGrupo * 10) + i) & "'"
                End If

            Next

            ClasificarConferencia(szTabla, Grupos)

            ' Must follow ClasificarConferencia, because it walks the teams in PuestoCo order and
            ' takes the first place of each tied block from there.
            DesEmpatarConferencia(szTabla, Grupos)
        Next

        ' Games behind runs last, after the division ranking has copied C1 into Puntos, which
        ' CalculoGB sorts on.
        CalculoGB(szTabla)
        WriteToFileDataTable("ClasificarConferencia_final", DsClasificacion, szTabla)
    End Sub

    ''' <summary>
    ''' Numbers the teams of the given conference groups 1, 2, 3... in PuestoCo by the overall ratio
    ''' C1, with the division place PuestoDi settling equal C1 values. The places are consecutive
    ''' and unique, so teams with equal C1 sit in adjacent places, which the tiebreak pass relies
    ''' on.
    ''' </summary>
    Public Sub ClasificarConferencia(szTabla As String, sGrupos As String)
        Dim i As Short
        Dim Rowar() As DataRow
        Dim sOrden As String
        Dim sWhere As String
        Dim nPuestoCo As Short
        Dim Equipo As DataTable

        Equipo = DsClasificacion.Tables(szTabla)

        WriteToFileDataTable("ClasificarConferencia_antes", DsClasificacion, szTabla)

        nPuestoCo = 1
        sWhere = "idCompe = " & Trim(strCompe.idCompe)
        sWhere = sWhere & " AND Grupo IN (" & sGrupos & ")"

        ' Ascending PuestoDi means that, for an equal C1, the team with the better division place
        ' ranks higher.
        sOrden = "C1 DESC, PuestoDi"

        Rowar = Equipo.Select(sWhere, sOrden)

        For i = 0 To UBound(Rowar)
            Rowar(i)("PuestoCo") = nPuestoCo
            nPuestoCo = nPuestoCo + 1
            If Rowar(i)("PuestoCo") = -1 Then
                sWhere = ""
            End If
        Next


    End Sub

    ''' <summary>
    ''' Finds each block of conference teams that share the same C1, ranks that block in a scratch
    ''' table, and rewrites their PuestoCo in place so the block keeps its starting place. Each
    ''' block is handled once: its first member triggers the work, and the loop index is then moved
    ''' past the other members.
    ''' </summary>
    Public Sub DesEmpatarConferencia(szTabla As String, sGrupos As String)
        Dim Row() As DataRow
        Dim Rows1() As DataRow
        Dim sOrden As String
        Dim sWhere As String
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim Puesto As Short
        Dim Clasifica As Short
        Dim Equipo As DataTable
        Dim Equipo1 As DataTable
        Dim Rw1 As DataRow
        Dim szTabla1 As String

        Dim iInd As Short
        Dim iVuelta As Short

        Equipo = DsClasificacion.Tables(szTabla)
        iInd = 0

        WriteToFileDataTable("DesEmpatarConferencia", DsClasificacion, szTabla)
        'Recorrido por Clasificacion para sacar los empates

        sWhere = "idCompe = " & Trim(strCompe.idCompe)
        sWhere = sWhere & " AND Grupo  IN (" & Trim(sGrupos) & ")"

        sOrden = "PuestoCo"
        ' Walks the conference in the PuestoCo order just written by ClasificarConferencia, so the
        ' first member of a tie is met before the others.
        Row = Equipo.Select(sWhere, sOrden)

        For i = 0 To UBound(Row)

            sWhere = "idCompe = " & Trim(strCompe.idCompe)
            sWhere = sWhere & " AND Grupo IN (" & sGrupos & ")"
            ' Ties are found by exact equality of the integer ratio C1, so 666 and 667 do not
            ' count as tied.
            sWhere = sWhere & " AND C1 = " & Trim(Row(i)("C1"))
            ' Because the current team is excluded, a non-empty result holds exactly the other
            ' members of its tie.
            sWhere = sWhere & " AND idEquipo <> " & Trim(Row(i)("idEquipo"))

            sOrden = "PuestoCo"
            Rows1 = Equipo.Select(sWhere, sOrden)

            If Rows1.Count > 0 Then

                'si hay mas de 1 equipo en el mismo puesto llamar a la funcion que desempata
                szTabla1 = "ClasificacionTmp1"
                CrearTablaCLF(DsClasificacion, szTabla1)

                Equipo1 = DsClasificacion.Tables(szTabla1)

                Rw1 = Equipo1.NewRow

                ' InicializarRow prepares the new row before values are copied in. Columns not
                ' copied keep the values it gives them, and DeshacerEmpateConferencia later adds
                ' to those values.
                InicializarRow(Rw1)


                Rw1("idCompe") = strCompe.idCompe
                Rw1("idEquipo") = Row(i)("idEquipo")
                ' Only a division winner keeps PuestoDi 1 and every other team gets 99. In the
                ' scratch sort, where PuestoDi is a key, division winners therefore rank first and
                ' all other teams are equal on that key.
                If Row(i)("Puesto") = 1 Then
                    Rw1("PuestoDi") = Row(i)("Puesto")
                Else
                    Rw1("PuestoDi") = 99
                End If


                Rw1("Grupo") = Row(i)("Grupo")
                Rw1("C1") = Row(i)("C1")
                Rw1("C2") = Row(i)("C2")
                Rw1("C3") = Row(i)("C3")
                ' GF and GC are carried over as GTF and GTC. The scratch ranking uses their
                ' difference as its last key.
                Rw1("GTF") = Row(i)("GF")
                Rw1("GTC") = Row(i)("GC")
                Rw1("GTC") = Row(i)("GC")
                Rw1("GTC") = Row(i)("GC")
                Rw1("PCG") = Row(i)("PCG")

                ' The current team's PuestoCo is the first place of the block, because teams are
                ' visited in PuestoCo order and equal C1 values are adjacent.
                Clasifica = Row(i)("PuestoCo")
                Equipo1.Rows.Add(Rw1)


                ' Reinsertamos en el DataTable de resultados Intermedios
                For j = 0 To UBound(Rows1)

                    ' Grabamos el resultado del Agrupamiento en el DataTable
                    Rw1 = Equipo1.NewRow

                    InicializarRow(Rw1)

                    Rw1("idCompe") = strCompe.idCompe
                    Rw1("idEquipo") = Rows1(j)("idEquipo")
                    If Rows1(j)("Puesto") = 1 Then
                        Rw1("PuestoDi") = Rows1(j)("Puesto")
                    Else
                        Rw1("PuestoDi") = 99
                    End If

                    Rw1("Grupo") = Rows1(j)("Grupo")
                    Rw1("C1") = Rows1(j)("C1")
                    Rw1("C2") = Rows1(j)("C2")
                    Rw1("C3") = Rows1(j)("C3")
                    Rw1("GTF") = Rows1(j)("GF")
                    Rw1("GTC") = Rows1(j)("GC")
                    Rw1("PCG") = Rows1(j)("PCG")
                    Equipo1.Rows.Add(Rw1)
                    ' Advancing the For variable skips the tied teams just copied, so the outer
                    ' loop resumes after the block. Example: a current team at index 3 with two
                    ' ties makes i 5, and Next moves it on to 6.
                    i = i + 1

                Next

                ' iInd stays 0, so the scratch ranking is always called with 1.
                DeshacerEmpateConferencia(szTabla1, iInd + 1)
                ' Maps the scratch places back onto the main table. A block starting at PuestoCo 4
                ' whose scratch places are 1, 2 and 3 receives 4, 5 and 6.
                ActualizarPuestosEquiposEmpatadosConferencia(szTabla, szTabla1, Clasifica)
                ' Removing the scratch table after each block keeps rows from one block out of the
                ' next, which calls CrearTablaCLF again.
                DsClasificacion.Tables.Remove(szTabla1)

            End If
        Next


    End Sub

    ''' <summary>
    ''' Ranks the tied teams held in the scratch table szTabla. For every team that is not a
    ''' division winner, it adds head-to-head results against its rivals from Calendario and turns
    ''' them into a win ratio in Puntos. It then fills the playoff-rival ratios POFFC and POFFCC and
    ''' writes the final PuestoCo 1..n from a multi-key sort. IndiceRecursividad is not read.
    ''' </summary>
    Public Sub DeshacerEmpateConferencia(szTabla As String, IndiceRecursividad As Short)
        Dim i As Short
        Dim j As Short
        Dim nTotalCasa As Short
        Dim sLV As String
        Dim rs As Recordset
        Dim Rows() As DataRow
        Dim sSql As String
        Dim sWhere As String
        Dim sOrden As String
        Dim nCount As Short

        Dim sRivales As String
        Dim sEquipos As String
        Dim Row1 As DataRow
        Dim Equipo As DataTable

        Equipo = DsClasificacion.Tables(szTabla)

        Try
            ' Columns.Add throws when the column already exists. The empty Catch lets the method
            ' run on a table that already has these columns.
            Equipo.Columns.Add("POFFC", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        Try
            Equipo.Columns.Add("POFFCC", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        ' Resetting to 0 covers the rows that the playoff loop below does not reach, namely the
        ' division winners.
        For Each Row1 In Equipo.Rows
            Row1("POFFC") = 0
            Row1("POFFCC") = 0
        Next

        ' Division winners (PuestoDi 1) are left out here, so their Puntos and game counts are not
        ' recomputed.
        sEquipos = "idCompe = " & Trim(strCompe.idCompe) & " AND PuestoDi <> 1"
        Rows = Equipo.Select(sEquipos)
        For i = 0 To UBound(Rows)
            ' An empty rival list skips the query and leaves this row's counters as they were.
            sRivales = GetRivales(szTabla, Rows(i)("idEquipo"))
            If sRivales <> "" Then
                ' Six aggregate branches, one per outcome: PL/PV are home and away losses, GL/GV
                ' home and away wins, and EL/EV home and away draws. NGF and NGC are always the
                ' team's own points scored and conceded. The literal LV differs per branch, so
                ' UNION never merges two branches. Each ungrouped aggregate returns a row even
                ' with no matching games, and the IFNULLs turn an empty SUM into 0.
                sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idVis IN(" & sRivales & ")"
                ' With iClfFin equal to 1, only games in state 7 count; otherwise any state from 1
                ' to 7 counts.
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ResLoc < ResVis"
                sSql = sSql & " UNION "
                sSql = sSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idLoc IN(" & sRivales & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ResLoc > ResVis"
                sSql = sSql & " UNION "
                sSql = sSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idVis IN(" & sRivales & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ResLoc > ResVis"
                sSql = sSql & " UNION "
                sSql = sSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idLoc IN(" & sRivales & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ResLoc < ResVis"
                sSql = sSql & " UNION "
                sSql = sSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idVis IN(" & sRivales & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ResLoc = ResVis"
                sSql = sSql & " UNION "
                sSql = sSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sSql = sSql & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
                sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
                sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
                sSql = sSql & " AND idLoc IN(" & sRivales & ")"
                If Datos_Param.iClfFin = 1 Then
                    sSql = sSql & " AND idEstado = 7"
                Else
                    sSql = sSql & " AND idEstado > 0"
                    sSql = sSql & " AND idEstado <= 7"
                End If
                sSql = sSql & " AND ResLoc = ResVis"
                rs = New Recordset
                ' Runs on the shared bdMySQL connection. The recordset is closed and released once
                ' all branch rows have been read.
                rs.Open(sSql, bdMySQL)

                ' Each branch row updates the totals (PJ, PG/PP/PE, Puntos, GF, GC) and the home
                ' (…C) or away (…F) split that matches its LV. Points per game come from
                ' strClf.pGanar, pPerder or pEmpatar.
                Do Until rs.EOF
                    Rows(i)("PJ") = Rows(i)("PJ") + rs.Fields("NPJ").Value

                    sLV = Trim(rs.Fields("LV").Value)
                    If sLV = "GL" Then
                        Rows(i)("PJC") = Rows(i)("PJC") + rs.Fields("NPJ").Value
                        Rows(i)("PG") = Rows(i)("PG") + rs.Fields("NPJ").Value
                        Rows(i)("PGC") = Rows(i)("PGC") + rs.Fields("NPJ").Value
                        Rows(i)("Puntos") = Rows(i)("Puntos") + (rs.Fields("NPJ").Value * strClf.pGanar)
                        Rows(i)("PuntosC") = Rows(i)("PuntosC") + (rs.Fields("NPJ").Value * strClf.pGanar)
                        Rows(i)("GF") = Rows(i)("GF") + rs.Fields("NGF").Value
                        Rows(i)("GFC") = Rows(i)("GFC") + rs.Fields("NGF").Value
                        Rows(i)("GC") = Rows(i)("GC") + rs.Fields("NGC").Value
                        Rows(i)("GCC") = Rows(i)("GCC") + rs.Fields("NGC").Value
                    ElseIf sLV = "GV" Then

                        Rows(i)("PJF") = Rows(i)("PJF") + rs.Fields("NPJ").Value
                        Rows(i)("PG") = Rows(i)("PG") + rs.Fields("NPJ").Value
                        Rows(i)("PGF") = Rows(i)("PGF") + rs.Fields("NPJ").Value
                        Rows(i)("Puntos") = Rows(i)("Puntos") + (rs.Fields("NPJ").Value * strClf.pGanar)
                        Rows(i)("PuntosF") = Rows(i)("PuntosF") + (rs.Fields("NPJ").Value * strClf.pGanar)
                        Rows(i)("GF") = Rows(i)("GF") + rs.Fields("NGF").Value
                        Rows(i)("GFF") = Rows(i)("GFF") + rs.Fields("NGF").Value
                        Rows(i)("GC") = Rows(i)("GC") + rs.Fields("NGC").Value
                        Rows(i)("GCF") = Rows(i)("GCF") + rs.Fields("NGC").Value
                    ElseIf sLV = "PL" Then
                        Rows(i)("PJC") = Rows(i)("PJC") + rs.Fields("NPJ").Value
                        Rows(i)("PP") = Rows(i)("PP") + rs.Fields("NPJ").Value
                        Rows(i)("PPC") = Rows(i)("PPC") + rs.Fields("NPJ").Value
                        Rows(i)("Puntos") = Rows(i)("Puntos") + (rs.Fields("NPJ").Value * strClf.pPerder)
                        Rows(i)("PuntosC") = Rows(i)("PuntosC") + (rs.Fields("NPJ").Value * strClf.pPerder)
                        Rows(i)("GF") = Rows(i)("GF") + rs.Fields("NGF").Value
                        Rows(i)("GFC") = Rows(i)("GFC") + rs.Fields("NGF").Value
                        Rows(i)("GC") = Rows(i)("GC") + rs.Fields("NGC").Value
                        Rows(i)("GCC") = Rows(i)("GCC") + rs.Fields("NGC").Value

                    ElseIf sLV = "PV" Then
                        Rows(i)("PJF") = Rows(i)("PJF") + rs.Fields("NPJ").Value
                        Rows(i)("PP") = Rows(i)("PP") + rs.Fields("NPJ").Value
                        Rows(i)("PPF") = Rows(i)("PPF") + rs.Fields("NPJ").Value
                        Rows(i)("Puntos") = Rows(i)("Puntos") + (rs.Fields("NPJ").Value * strClf.pPerder)

                        Rows(i)("PuntosF") = Rows(i)("PuntosF") + (rs.Fields("NPJ").Value * strClf.pPerder)

                        Rows(i)("GF") = Rows(i)("GF") + rs.Fields("NGF").Value
                        Rows(i)("GFF") = Rows(i)("GFF") + rs.Fields("NGF").Value
                        Rows(i)("GC") = Rows(i)("GC") + rs.Fields("NGC").Value
                        Rows(i)("GCF") = Rows(i)("GCF") + rs.Fields("NGC").Value
                    ElseIf sLV = "EL" Then
                        Rows(i)("PJC") = Rows(i)("PJC") + rs.Fields("NPJ").Value
                        Rows(i)("PE") = Rows(i)("PE") + rs.Fields("NPJ").Value
                        Rows(i)("PEC") = Rows(i)("PEC") + rs.Fields("NPJ").Value
                        Rows(i)("Puntos") = Rows(i)("Puntos") + (rs.Fields("NPJ").Value * strClf.pEmpatar)

                        Rows(i)("PuntosC") = Rows(i)("PuntosC") + (rs.Fields("NPJ").Value * strClf.pEmpatar)

                        Rows(i)("GF") = Rows(i)("GF") + rs.Fields("NGF").Value
                        Rows(i)("GFC") = Rows(i)("GFC") + rs.Fields("NGF").Value
                        Rows(i)("GC") = Rows(i)("GC") + rs.Fields("NGC").Value
                        Rows(i)("GCC") = Rows(i)("GCC") + rs.Fields("NGC").Value
                    ElseIf sLV = "EV" Then

                        Rows(i)("PJF") = Rows(i)("PJF") + rs.Fields("NPJ").Value
                        Rows(i)("PE") = Rows(i)("PE") + rs.Fields("NPJ").Value
                        Rows(i)("PEF") = Rows(i)("PEF") + rs.Fields("NPJ").Value
                        Rows(i)("Puntos") = Rows(i)("Puntos") + (rs.Fields("NPJ").Value * strClf.pEmpatar)

                        Rows(i)("PuntosF") = Rows(i)("PuntosF") + (rs.Fields("NPJ").Value * strClf.pEmpatar)

                        Rows(i)("GF") = Rows(i)("GF") + rs.Fields("NGF").Value
                        Rows(i)("GFF") = Rows(i)("GFF") + rs.Fields("NGF").Value
                        Rows(i)("GC") = Rows(i)("GC") + rs.Fields("NGC").Value
                        Rows(i)("GCF") = Rows(i)("GCF") + rs.Fields("NGC").Value
                    End If

                    rs.MoveNext()
                Loop

                ' Puntos is then overwritten with the head-to-head win ratio scaled by 1000, so
                ' the point sums above survive only in PuntosC and PuntosF. PJ includes whatever
                ' the row held before the loop. Example: 3 wins in 4 games gives 3000 \ 4 = 750.
                If Rows(i)("PJ") <> 0 Then
                    Rows(i)("Puntos") = (Rows(i)("PG") * 1000) \ Rows(i)("PJ")
                Else
                    Rows(i)("Puntos") = 0
                End If
                rs.Close()
                rs = Nothing
            End If

        Next

        For i = 0 To UBound(Rows)

            ' Groups 11 to 19 take 'E' for POFFC and 'O' for POFFCC, and any other group swaps the
            ' two. Only non-winner rows selected above are visited.
            If Rows(i)("Grupo") = "11" Or Rows(i)("Grupo") = "12" Or Rows(i)("Grupo") = "13" Or Rows(i)("Grupo") = "14" Or Rows(i)("Grupo") = "15" Or Rows(i)("Grupo") = "16" Or Rows(i)("Grupo") = "17" Or Rows(i)("Grupo") = "18" Or Rows(i)("Grupo") = "19" Then
                Rows(i)("POFFC") = PuntosEquiposPlayoff(Rows(i)("idEquipo"), "E")
                Rows(i)("POFFCC") = PuntosEquiposPlayoff(Rows(i)("idEquipo"), "O")

            Else
                Rows(i)("POFFC") = PuntosEquiposPlayoff(Rows(i)("idEquipo"), "O")
                Rows(i)("POFFCC") = PuntosEquiposPlayoff(Rows(i)("idEquipo"), "E")
            End If

        Next

        sWhere = "idCompe = " & Trim(strCompe.idCompe)
        Rows = Equipo.Select(sWhere)

        For i = 0 To UBound(Rows)
            ' Every row not already at PuestoCo 1 is reset to 0. These zeros remain only if the
            ' sort below throws before assigning places.
            If Rows(i)("PuestoCo") <> 1 Then
                Rows(i)("PuestoCo") = 0
            End If
        Next

        ' Counts the distinct Grupo values among the tied teams; 1 means all of them are in the
        ' same division.
        nCount = GetNumRegDiferentes(szTabla, "Grupo")

        For Each Row1 In Equipo.Rows
            ' Points scored minus points conceded, used as the last sort key.
            Row1("GTF_GTC") = Row1("GTF") - Row1("GTC")
        Next

        WriteToFileDataTable("DesHacerEmpateConferencia", DsClasificacion, szTabla)

        Try

            ' For same-division ties the order is head-to-head ratio, division winner, division
            ' ratio C3, the two playoff ratios, conference wins PCG, then point difference. For
            ' cross-division ties PuestoDi comes first, so a division winner beats any non-winner,
            ' followed by head-to-head ratio, games, conference ratio C2 and the same final keys.
            If nCount = 1 Then
                sWhere = "idCompe = " & Trim(strCompe.idCompe)
                sOrden = "Puntos DESC, PuestoDi, C3 DESC, POFFC DESC, POFFCC DESC, PCG DESC, GTF_GTC DESC"
            Else

                sWhere = "idCompe = " & Trim(strCompe.idCompe)
                sOrden = "PuestoDi, Puntos DESC, PJ DESC, C2 DESC, POFFC DESC, POFFCC DESC, PCG DESC, GTF_GTC DESC"
            End If

            Rows = Equipo.Select(sWhere, sOrden)

            ' Places 1..n are consecutive. ActualizarPuestosEquiposEmpatadosConferencia adds them
            ' to the block's starting place.
            j = 1
            For i = 0 To UBound(Rows)
                Rows(i)("PuestoCo") = j
                j = j + 1

            Next


            WriteToFileDataTable("DesHacerEmpateConferenciaFinal", DsClasificacion, szTabla)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Cocientes de las tablas de Clasificación de las conferencias"

#Region "Cociente General"
    ''' <summary>
    ''' Sets C1 to wins per game scaled by 1000 with integer division, for every team of the
    ''' competition. A team with no games gets 0 instead of a division. Example: 30 wins in 45 games
    ''' gives 30000 \ 45 = 666.
    ''' </summary>
    Public Sub CalcularCocienteGeneral(szTabla As String)
        Dim i As Short
        Dim nCociente As Long
        Dim Rows() As DataRow
        Dim sWhere As String
        Dim Equipo As DataTable

        Equipo = DsClasificacion.Tables(szTabla)

        nCociente = 0
        sWhere = "idCompe = " & Trim(strCompe.idCompe)
        Rows = Equipo.Select(sWhere)
        For i = 0 To UBound(Rows)
            If Rows(i)("PJ") > 0 Then
                Rows(i)("C1") = (Rows(i)("PG") * 1000) \ Rows(i)("PJ")
            Else
                Rows(i)("C1") = 0
            End If
        Next
    End Sub
#End Region

#Region "Cociente Conferencia"

    ''' <summary>
    ''' Uses the same scaled ratio for conference games: PCG wins over PCJ games into C2, or 0 when
    ''' PCJ is 0. These counters are filled by CalculoPartidosJugadosEnConferencia, which must run
    ''' first.
    ''' </summary>
    Public Sub CalcularCocienteConferencia(szTabla As String)
        Dim i As Short
        Dim nCociente As Long
        Dim Rows() As DataRow
        Dim sWhere As String
        Dim Equipo As DataTable

        Equipo = DsClasificacion.Tables(szTabla)

        nCociente = 0

        sWhere = "idCompe = " & Trim(strCompe.idCompe)
        Rows = Equipo.Select(sWhere)
        For i = 0 To UBound(Rows)
            If Rows(i)("PCJ") > 0 Then
                Rows(i)("C2") = (Rows(i)("PCG") * 1000) \ Rows(i)("PCJ")
            Else
                Rows(i)("C2") = 0
            End If
        Next

    End Sub
#End Region

#Region "Cociente División"

    ''' <summary>
    ''' Computes the division-game ratio: PDG over PDJ into C3, with integer division after scaling
    ''' by 1000, or 0 when there are no division games. Example: 7 wins in 12 games gives 7000 \ 12
    ''' = 583.
    ''' </summary>
    Public Sub CalcularCocienteDivision(szTabla As String)
        Dim i As Short
        Dim nCociente As Long
        Dim Rows() As DataRow
        Dim sWhere As String
        Dim Equipo As DataTable

        Equipo = DsClasificacion.Tables(szTabla)

        nCociente = 0

        sWhere = "idCompe = " & Trim(strCompe.idCompe)
        Rows = Equipo.Select(sWhere)
        For i = 0 To UBound(Rows)
            If Rows(i)("PDJ") > 0 Then
                Rows(i)("C3") = (Rows(i)("PDG") * 1000) \ Rows(i)("PDJ")
            Else
                Rows(i)("C3") = 0
            End If
        Next
    End Sub

#End Region

#Region "Clasificación por  división"

    ''' <summary>
    ''' Ranks each distinct group twice. First, PuestoDi is set by division ratio C3, then C1, then
    ''' division wins, and DesEmpatarDivision breaks ties on both ratios. Second, Puesto is set by
    ''' overall ratio C1 with the tie-broken PuestoDi as second key, and Puntos is copied from C1
    ''' for the games-behind pass.
    ''' </summary>
    Public Sub CLasificarPorDivision(szTabla As String)
        Dim szTabla1 As String
        Dim Rows() As DataRow
        Dim i As Short
        Dim j As Short
        Dim Puesto As Short
        Dim k As Short
        Dim Clasifica As Short
        Dim iIndiceRecursividad As Short
        Dim sWhere As String
        Dim sOrder As String
        Dim sGrupo As String
        Dim Equipo As DataTable
        Dim Grupos As IEnumerable(Of String)
        Equipo = DsClasificacion.Tables(szTabla)
        Grupos = (From item In Equipo
                         Select item.Field(Of String)("Grupo")).Distinct


        For j = 0 To Grupos.Count - 1

            sWhere = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo = '" & Trim(Grupos(j)) & "'"
            ' Example: a C3 of 600 places above a C3 of 583 even when the second team has the
            ' higher C1.
            sOrder = "C3 DESC, C1 DESC, PDG DESC"

            ' Places are assigned in sort order, so the row at index i holds PuestoDi i + 1.
            ' DesEmpatarDivision relies on this to find the first place of a tie.
            Rows = Equipo.Select(sWhere, sOrder)
            Puesto = 1
            For i = 0 To UBound(Rows)
                Rows(i)("PuestoDi") = Puesto
                Puesto = Puesto + 1
            Next
            ' A failing tiebreak for one group is swallowed, so the Puesto pass below and the
            ' remaining groups still run.
            Try

                DesEmpatarDivision(szTabla, Trim(Grupos(j)))

            Catch ex As Exception

            End Try

            sWhere = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo = '" & Trim(Grupos(j)) & "'"
            ' The final division order puts overall ratio first. PuestoDi only decides between
            ' equal C1 values, and wins PG come after it.
            sOrder = "C1 DESC, PuestoDi, PG DESC"

            Rows = Equipo.Select(sWhere, sOrder)

            Puesto = 1
            For i = 0 To UBound(Rows)
                Rows(i)("Puesto") = Puesto
                ' After this loop, Puntos equals C1 for every ranked row.
                Rows(i)("Puntos") = Rows(i)("C1")
                Puesto = Puesto + 1
            Next
        Next

    End Sub

    ''' <summary>
    ''' Within one group, finds each set of teams equal on both C3 and C1, ranks the set in the
    ''' scratch table through DeshacerEmpate, and writes PuestoDi back starting at the set's first
    ''' place. Any exception ends the pass silently.
    ''' </summary>
    Public Sub DesEmpatarDivision(szTabla As String, sGrupo As String)
        Dim Row() As DataRow
        Dim Rows1() As DataRow
        Dim sOrden As String
        Dim sWhere As String
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim Puesto As Short
        Dim Clasifica As Short
        Dim Equipo As DataTable
        Dim Equipo1 As DataTable
        Dim Rw1 As DataRow
        Dim szTabla1 As String

        Try

            Equipo = DsClasificacion.Tables(szTabla)

            Puesto = 0

            sWhere = "idCompe = " & Trim(strCompe.idCompe)
            sWhere = sWhere & " AND Grupo = '" & Trim(sGrupo) & "'"

            sOrden = "PuestoDi"
            Row = Equipo.Select(sWhere, sOrden)

            For i = 0 To UBound(Row)
                ' k is the first place of the set. Rows are in PuestoDi order, and
                ' CLasificarPorDivision gave index i place i + 1.
                k = i + 1


                sWhere = "idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND Grupo ='" & sGrupo & "'"
                sWhere = sWhere & " AND C3 = " & Trim(Row(i)("C3"))
                sWhere = sWhere & " AND C1 = " & Trim(Row(i)("C1"))
                sWhere = sWhere & " AND idEquipo <> " & Trim(Row(i)("idEquipo"))

                sOrden = "PuestoDi"
                Rows1 = Equipo.Select(sWhere, sOrden)

                If Rows1.Count > 0 Then

                    'si hay mas de 1 equipo en el mismo puesto llamar a la funcion que desempata
                    szTabla1 = "ClasificacionTmp1"
                    CrearTablaCLF(DsClasificacion, szTabla1)

                    Equipo1 = DsClasificacion.Tables(szTabla1)
                    ' Clearing the scratch table stops rows from an earlier tied set in this group
                    ' from being ranked again.
                    Equipo1.Clear()
                    Rw1 = Equipo1.NewRow

                    InicializarRow(Rw1)


                    Rw1("idCompe") = strCompe.idCompe
                    Rw1("idEquipo") = Row(i)("idEquipo")
                    ' Only idCompe, idEquipo, C3 and C2 are copied; all other columns keep what
                    ' InicializarRow put there.
                    Rw1("C3") = Row(i)("C3")
                    Rw1("C2") = Row(i)("C2")

                    Equipo1.Rows.Add(Rw1)

                    For j = 0 To UBound(Rows1)

                        Rw1 = Equipo1.NewRow

                        InicializarRow(Rw1)


                        Rw1("idCompe") = strCompe.idCompe
                        Rw1("idEquipo") = Rows1(j)("idEquipo")
                        Rw1("C3") = Rows1(j)("C3")

                        Rw1("C2") = Rows1(j)("C2")
                        Equipo1.Rows.Add(Rw1)
                        ' Skips the tied rows just copied, as the conference pass does, so each
                        ' set is ranked once.
                        i = i + 1

                    Next

                    ' Puesto stays 0, so 1 is always passed.
                    DeshacerEmpate(szTabla1, Puesto + 1)
                    ' Example: a tie for places 2 and 3, ranked 1 and 2 in the scratch table,
                    ' gives PuestoDi 2 + 1 − 1 = 2 and 2 + 2 − 1 = 3.
                    ActualizarPuestosEquiposEmpatadosDivision(szTabla, szTabla1, k)
                End If
            Next


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns a comma list of the idEquipo of every team in the same conference as Grupo, ready
    ''' for an SQL IN (...). Groups 10 to 19 form one conference and groups 20 to 29 the other. The
    ''' list includes the team itself, and the idEquipo parameter is not read.
    ''' </summary>
    Public Function GetRivalesConferencia(szTabla As String, idEquipo As Integer, Grupo As String) As String
        Dim sRivales As String
        Dim idRival As Short
        Dim Rows() As DataRow
        Dim sWhere As String
        Dim sWhere2 As String
        Dim Converencia As String
        Dim Equipo As DataTable

        sRivales = ""
        Converencia = Grupo

        Select Case Converencia
            Case "10", "11", "12", "13", "14", "15", "16", "17", "18", "19"
                sRivales = "'10','11','12','13','14','15','16','17','18','19'"
            Case "20", "21", "22", "23", "24", "25", "26", "27", "28", "29"
                sRivales = "'20','21','22','23','24','25','26','27','28','29'"

        End Select

        GetRivalesConferencia = ""
        ' Any other Grupo leaves sRivales empty, so the filter reads Grupo IN(). Any exception is
        ' caught, and the function then returns the empty string set just above.
        sWhere2 = "idCompe = " & Trim(strCompe.idCompe) & " AND  Grupo IN(" & Trim(sRivales) & ")"

        Try
            Equipo = DsClasificacion.Tables(szTabla)
            Rows = Equipo.Select(sWhere2)

            ' Example: teams 5, 8 and 12 give "5,8,12", and no matching rows give "".
            For idRival = 0 To UBound(Rows)
                If GetRivalesConferencia = "" Then
                    GetRivalesConferencia = Trim(Rows(idRival)("idEquipo"))
                Else
                    GetRivalesConferencia = GetRivalesConferencia & "," & Trim(Rows(idRival)("idEquipo"))
                End If
            Next
        Catch ex As Exception

        End Try
    End Function
#Region "Calculodelospartidosjugados"
    ''' <summary>
    ''' For every team, adds its conference record (PCJ games, PCG wins, PCP losses, PCE draws,
    ''' PuntosCo points) and its group record (PDJ, PDG, PDP, PDE) from Calendario. It uses the same
    ''' six-branch query as the tiebreak with two different rival lists. Counts are added to what
    ''' the rows already hold, so repeated calls accumulate. Any exception skips the remaining
    ''' teams.
    ''' </summary>
    Public Function CalculoPartidosJugadosEnConferencia(szTabla As String) As Integer
        Dim PuntosEmpateConferencia As Short
        Dim PuntosVictoriaConferencia As Short
        Dim PuntosDerrotaConferencia As Short

        Dim PuntosEmpateDivision As Short
        Dim PuntosVictoriaDivision As Short
        Dim PuntosDerrotaDivision As Short

        Dim Puntos As Integer
        Dim i As Short
        Dim sLV As String
        Dim rs As Recordset
        Dim Rows() As DataRow
        Dim sWhere As String
        Dim sRivales As String
        Dim sGrupo As String
        Dim RivalesGrupo As String
        Dim iNum As Integer
        Dim Equipo As DataTable
        Try
            Puntos = 0


            sWhere = "idCompe = " & Trim(strCompe.idCompe)
            Equipo = DsClasificacion.Tables(szTabla)

            Rows = Equipo.Select(sWhere)

            For i = 0 To UBound(Rows)
                sRivales = GetRivalesConferencia(szTabla, Rows(i)("idEquipo"), Trim(Rows(i)("Grupo")))
                RivalesGrupo = GetRivalesGrupo(szTabla, Rows(i)("idEquipo"), Trim(Rows(i)("Grupo")))

                ' The conference query takes its opponents from sRivales. The point columns are
                ' selected, but only the game counts are read below.
                sWhere = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If

                sWhere = sWhere & " AND ResLoc < ResVis"

                sWhere = sWhere & " AND  idVis IN(" & sRivales & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If
                sWhere = sWhere & " AND ResLoc > ResVis"
                sWhere = sWhere & " AND  idLoc IN(" & sRivales & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If

                sWhere = sWhere & " AND ResLoc > ResVis"

                sWhere = sWhere & " AND  idVis IN(" & sRivales & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If

                sWhere = sWhere & " AND ResLoc < ResVis"

                sWhere = sWhere & " AND  idLoc IN(" & sRivales & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If

                sWhere = sWhere & " AND ResLoc = ResVis"

                sWhere = sWhere & " AND  idVis IN(" & sRivales & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If
                sWhere = sWhere & " AND ResLoc = ResVis"

                sWhere = sWhere & " AND  idloc IN(" & sRivales & ")"

                rs = New Recordset
                rs.Open(sWhere, bdMySQL)


                ' Wins, losses and draws all raise PCJ. PuntosCo gains pGanar, pPerder or pEmpatar
                ' per game.
                Do Until rs.EOF
                    sLV = Trim(rs.Fields("LV").Value)
                    If sLV = "GL" Then
                        Rows(i)("PCJ") = Rows(i)("PCJ") + rs.Fields("NPJ").Value
                        Rows(i)("PCG") = Rows(i)("PCG") + rs.Fields("NPJ").Value
                        Rows(i)("PuntosCo") = Rows(i)("PuntosCo") + (rs.Fields("NPJ").Value * strClf.pGanar)

                    ElseIf sLV = "GV" Then
                        Rows(i)("PCJ") = Rows(i)("PCJ") + rs.Fields("NPJ").Value
                        Rows(i)("PCG") = Rows(i)("PCG") + rs.Fields("NPJ").Value
                        Rows(i)("PuntosCo") = Rows(i)("PuntosCo") + (rs.Fields("NPJ").Value * strClf.pGanar)

                    ElseIf sLV = "PL" Then
                        Rows(i)("PCJ") = Rows(i)("PCJ") + rs.Fields("NPJ").Value
                        Rows(i)("PCP") = Rows(i)("PCP") + rs.Fields("NPJ").Value
                        Rows(i)("PuntosCo") = Rows(i)("PuntosCo") + (rs.Fields("NPJ").Value * strClf.pPerder)

                    ElseIf sLV = "PV" Then

                        Rows(i)("PCJ") = Rows(i)("PCJ") + rs.Fields("NPJ").Value
                        Rows(i)("PCP") = Rows(i)("PCP") + rs.Fields("NPJ").Value
                        Rows(i)("PuntosCo") = Rows(i)("PuntosCo") + (rs.Fields("NPJ").Value * strClf.pPerder)

                    ElseIf sLV = "EL" Then
                        Rows(i)("PCJ") = Rows(i)("PCJ") + rs.Fields("NPJ").Value
                        Rows(i)("PCE") = Rows(i)("PCE") + rs.Fields("NPJ").Value
                        Rows(i)("PuntosCo") = Rows(i)("PuntosCo") + (rs.Fields("NPJ").Value * strClf.pEmpatar)

                    ElseIf sLV = "EV" Then

                        Rows(i)("PCJ") = Rows(i)("PCJ") + rs.Fields("NPJ").Value
                        Rows(i)("PCE") = Rows(i)("PCE") + rs.Fields("NPJ").Value

                        Rows(i)("PuntosCo") = Rows(i)("PuntosCo") + (rs.Fields("NPJ").Value * strClf.pEmpatar)
                    End If

                    rs.MoveNext()
                Loop

                rs.Close()
                rs = Nothing

                ' The second query repeats the branches with opponents limited to RivalesGrupo. It
                ' feeds the division counters that CalcularCocienteDivision divides.
                sWhere = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If
                sWhere = sWhere & " AND ResLoc < ResVis"

                sWhere = sWhere & " AND  idVis IN(" & RivalesGrupo & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)

                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If
                sWhere = sWhere & " AND ResLoc > ResVis"
                sWhere = sWhere & " AND  idLoc IN(" & RivalesGrupo & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If

                sWhere = sWhere & " AND ResLoc > ResVis"

                sWhere = sWhere & " AND  idVis IN(" & RivalesGrupo & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If
                sWhere = sWhere & " AND ResLoc < ResVis"

                sWhere = sWhere & " AND  idLoc IN(" & RivalesGrupo & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idLoc = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If

                sWhere = sWhere & " AND ResLoc = ResVis"

                sWhere = sWhere & " AND  idVis IN(" & RivalesGrupo & ")"
                sWhere = sWhere & " UNION "
                sWhere = sWhere & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                sWhere = sWhere & " WHERE idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idVis = " & Trim(Rows(i)("idEquipo"))
                sWhere = sWhere & " AND CodFase = " & Trim(strClf.iCodFase)
                sWhere = sWhere & " AND Jornada >= " & Trim(strClf.iJorIni)
                sWhere = sWhere & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    sWhere = sWhere & " AND idEstado = 7"
                Else
                    sWhere = sWhere & " AND idEstado > 0"
                    sWhere = sWhere & " AND idEstado <= 7"
                End If
                sWhere = sWhere & " AND ResLoc = ResVis"

                sWhere = sWhere & " AND  idloc IN(" & RivalesGrupo & ")"

                rs = New Recordset
                rs.Open(sWhere, bdMySQL)

                ' No points are kept for group games; only games, wins, losses and draws are
                ' counted.
                Do Until rs.EOF
                    sLV = Trim(rs.Fields("LV").Value)
                    If sLV = "GL" Then
                        Rows(i)("PDJ") = Rows(i)("PDJ") + rs.Fields("NPJ").Value
                        Rows(i)("PDG") = Rows(i)("PDG") + rs.Fields("NPJ").Value


                    ElseIf sLV = "GV" Then
                        Rows(i)("PDJ") = Rows(i)("PDJ") + rs.Fields("NPJ").Value
                        Rows(i)("PDG") = Rows(i)("PDG") + rs.Fields("NPJ").Value

                    ElseIf sLV = "PL" Then

                        Rows(i)("PDJ") = Rows(i)("PDJ") + rs.Fields("NPJ").Value
                        Rows(i)("PDP") = Rows(i)("PDP") + rs.Fields("NPJ").Value

                    ElseIf sLV = "PV" Then
                        Rows(i)("PDJ") = Rows(i)("PDJ") + rs.Fields("NPJ").Value
                        Rows(i)("PDP") = Rows(i)("PDP") + rs.Fields("NPJ").Value

                    ElseIf sLV = "EL" Then
                        Rows(i)("PDJ") = Rows(i)("PDJ") + rs.Fields("NPJ").Value
                        Rows(i)("PDE") = Rows(i)("PDE") + rs.Fields("NPJ").Value

                    ElseIf sLV = "EV" Then

                        Rows(i)("PDJ") = Rows(i)("PDJ") + rs.Fields("NPJ").Value
                        Rows(i)("PDE") = Rows(i)("PDE") + rs.Fields("NPJ").Value
                    End If

                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            Next

        Catch ex As Exception

        End Try

    End Function


#End Region
    ''' <summary>
    ''' Copies scratch places back into the main table's PuestoDi: each scratch team, matched by
    ''' idEquipo, gets iPuestoInicial + Puesto − 1. Scratch teams missing from szTabla1 are skipped,
    ''' and any exception ends the pass.
    ''' </summary>
    Public Sub ActualizarPuestosEquiposEmpatadosDivision(szTabla1 As String, szTabla2 As String, iPuestoInicial As Short)
        Dim i As Short
        Dim Rows() As DataRow
        Dim Rows1() As DataRow
        Dim sWhere As String
        Dim Equipo1 As DataTable
        Dim Equipo2 As DataTable
        Try

            sWhere = "idCompe = " & Trim(strCompe.idCompe)

            Equipo1 = DsClasificacion.Tables(szTabla1)
            Equipo2 = DsClasificacion.Tables(szTabla2)

            Rows1 = Equipo2.Select(sWhere)

            For i = 0 To UBound(Rows1)

                sWhere = "idCompe = " & Trim(strCompe.idCompe)
                sWhere = sWhere & " AND idEquipo = " & Trim(Rows1(i)("idEquipo"))

                Rows = Equipo1.Select(sWhere)

                If Rows.Count > 0 Then
                    Rows(0)("PuestoDi") = iPuestoInicial + Rows1(i)("Puesto") - 1
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns column szCol of the first row with this idEquipo, converted to Integer. It returns
    ''' −1 when no row matches or when anything throws, for example an unknown column or a null
    ''' value. The filter ignores idCompe.
    ''' </summary>
    Public Function GetColFromTable(szTabla As String, szCol As String, idEquipo As Integer) As Integer
        Dim sWhere As String
        Dim Row() As DataRow
        Dim Equipo As DataTable
        GetColFromTable = -1
        Try
            sWhere = "idEquipo = " & Trim(idEquipo)
            Equipo = DsClasificacion.Tables(szTabla)
            Row = Equipo.Select(sWhere)
            If Row.Count > 0 Then
                GetColFromTable = Row(0)(szCol)
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Obtiene el numero de filas diferentes en una columna
    ''' </summary>
    Public Function GetNumRegDiferentes(szTabla As String, szCol As String) As Short
        Dim Equipo As DataTable
        Dim Campos As IEnumerable(Of String)

        Equipo = DsClasificacion.Tables(szTabla)

        Campos = (From item In Equipo
                         Select item.Field(Of String)(szCol)).Distinct

        ' Counts over all rows, whatever their idCompe. A null value counts as one more distinct
        ' value, and a column that cannot be read as String throws to the caller.
        GetNumRegDiferentes = Campos.Count
    End Function

    ''' <summary>
    ''' Conference counterpart of the division write-back: each scratch team gets iPuestoInicial +
    ''' scratch PuestoCo − 1 in the main table. There is no Try here, so an error reaches
    ''' DesEmpatarConferencia.
    ''' </summary>
    Public Sub ActualizarPuestosEquiposEmpatadosConferencia(szTabla1 As String, szTabla2 As String, iPuestoInicial As Short)
        Dim i As Short
        Dim Rows() As DataRow
        Dim Rows1() As DataRow
        Dim sWhere As String
        Dim Equipo1 As DataTable
        Dim Equipo2 As DataTable
        Equipo1 = DsClasificacion.Tables(szTabla1)
        Equipo2 = DsClasificacion.Tables(szTabla2)
        sWhere = "idCompe = " & Trim(strCompe.idCompe)


        Rows1 = Equipo2.Select(sWhere)

        For i = 0 To UBound(Rows1)

            sWhere = "idCompe = " & Trim(strCompe.idCompe)
            sWhere = sWhere & " AND idEquipo = " & Trim(Rows1(i)("idEquipo"))

            Rows = Equipo1.Select(sWhere)

            If Rows.Count > 0 Then
                Rows(0)("PuestoCo") = iPuestoInicial + Rows1(i)("PuestoCo") - 1
            End If
            If Rows(0)("PuestoCo") = -1 Then
                sWhere = ""
            End If
        Next

    End Sub

#End Region

#End Region

#Region "Consulta de los puntos de los rivales en el playoff"

    ''' <summary>
    ''' Returns the ratio of wins, scaled by 1000, against the rivals that NBA_GetRivalesPlayOff
    ''' gives for this team and sConf up to round iJorFin. Draws count as games but not as wins.
    ''' Example: 3 wins, 1 loss and 1 draw give 3000 \ 5 = 600. With no rivals or no games the
    ''' result is 0.
    ''' </summary>
    Public Function PuntosEquiposPlayoff(idEquipo As Integer, sConf As String) As Integer
        Dim NumeroPartidos As Integer
        Dim PuntosEmpateConferenciaPlayOff As Short
        Dim PuntosVictoriaConferenciaPlayOff As Integer
        Dim PuntosDerrotaConferenciaPlayOff As Integer
        Dim i As Short
        Dim sLV As String
        Dim rs As Recordset
        Dim sSql As String
        Dim sRivales As String
        Dim sGrupo As String
        Dim iNum As Integer
        NumeroPartidos = 0
        PuntosVictoriaConferenciaPlayOff = 0
        PuntosDerrotaConferenciaPlayOff = 0
        iNum = 0
        sRivales = NBA_GetRivalesPlayOff(strClf.iJorFin, idEquipo, sConf)

        ' An empty rival list skips the query, so NumeroPartidos stays 0 and the result is 0.
        If sRivales <> "" Then

            sSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idVis IN(" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"
            End If
            sSql = sSql & " AND ResLoc < ResVis"
            sSql = sSql & " UNION "
            sSql = sSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idLoc IN(" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"
            End If
            sSql = sSql & " AND ResLoc > ResVis"
            sSql = sSql & " UNION "
            sSql = sSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idVis IN(" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"
            End If
            sSql = sSql & " AND ResLoc > ResVis"
            sSql = sSql & " UNION "
            sSql = sSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idLoc IN(" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"
            End If
            sSql = sSql & " AND ResLoc < ResVis"
            sSql = sSql & " UNION "
            sSql = sSql & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idLoc = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idVis IN(" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"
            End If
            sSql = sSql & " AND ResLoc = ResVis"
            sSql = sSql & " UNION "
            sSql = sSql & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            sSql = sSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
            sSql = sSql & " AND idVis = " & Trim(idEquipo)
            sSql = sSql & " AND CodFase = " & Trim(strClf.iCodFase)
            sSql = sSql & " AND Jornada >= " & Trim(strClf.iJorIni)
            sSql = sSql & " AND Jornada <= " & Trim(strClf.iJorFin)
            sSql = sSql & " AND idLoc IN(" & sRivales & ")"
            If Datos_Param.iClfFin = 1 Then
                sSql = sSql & " AND idEstado = 7"
            Else
                sSql = sSql & " AND idEstado > 0"
                sSql = sSql & " AND idEstado <= 7"
            End If
            sSql = sSql & " AND ResLoc = ResVis"

            rs = New Recordset
            rs.Open(sSql, bdMySQL)
            ' Every branch adds to the game count, but only GL and GV add to the wins. PL and PV
            ' losses are summed but do not enter the result.
            Do Until rs.EOF
                NumeroPartidos = NumeroPartidos + rs.Fields("NPJ").Value

                sLV = Trim(rs.Fields("LV").Value)
                If sLV = "GL" Then
                    PuntosVictoriaConferenciaPlayOff = PuntosVictoriaConferenciaPlayOff + rs.Fields("NPJ").Value
                ElseIf sLV = "GV" Then
                    PuntosVictoriaConferenciaPlayOff = PuntosVictoriaConferenciaPlayOff + rs.Fields("NPJ").Value
                ElseIf sLV = "PL" Then
                    PuntosDerrotaConferenciaPlayOff = PuntosDerrotaConferenciaPlayOff + rs.Fields("NPJ").Value
                ElseIf sLV = "PV" Then
                    PuntosDerrotaConferenciaPlayOff = PuntosDerrotaConferenciaPlayOff + rs.Fields("NPJ").Value
                ElseIf sLV = "EL" Then
                ElseIf sLV = "EV" Then
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

        End If

        If NumeroPartidos = 0 Then
            PuntosEquiposPlayoff = 0
        Else
            ' Integer division truncates, so 2 wins in 3 games gives 2000 \ 3 = 666.
            PuntosEquiposPlayoff = (PuntosVictoriaConferenciaPlayOff * 1000) \ NumeroPartidos
        End If

    End Function

#End Region


End Module

' Builds standings for the current competition (strCompe.idCompe) inside the shared table
' Mdl_Dataset.DsClasificacion.Tables(szTabla), using game results read from Calendario over the
' odbcMySQL connection. Those results are limited by strClf's CodFase and Jornada window and by
' Datos_Param.iClfFin. CalculoPartidosJugadosEnConferencia adds per-team counters against block
' and group rivals, and the CalcularCociente routines turn counters into per-thousand ratios C1,
' C2 and C3. ClasificarConferencias then assigns PuestoDi and Puesto per group, PuestoCo per block
' of groups 11–19 and 21–29, and GB last. Ties are settled by copying the tied teams into the
' temporary table ClasificacionTmp1, ranking them there and mapping their positions back onto a
' starting position.
Imports System.Data.Odbc

Module Mdl_FuncionesNBA

    ''' <summary>
    ''' For every distinct Grupo, takes the first row by Puntos DESC, PG DESC as the reference team
    ''' and writes into every other row of that group its gap to the reference in GB. The reference
    ''' row's own GB is then set to 0. When reached through ClasificarConferencias, Puntos holds the
    ''' C1 value copied in CLasificarPorDivision, so the reference is the team with the highest C1
    ''' in the group, not necessarily the team with the best PuestoCo.
    ''' </summary>
    Public Sub CalculoGB(ByVal szTabla As String)
        Try

            Dim StrSQL As String
            Dim StrOrden As String
            Dim dtClafOri As DataTable = Mdl_Dataset.DsClasificacion.Tables(szTabla)
            Dim Diferencia As Integer
            ' The query is lazy, so each use of Grupos.Count and Grupos(i) re-runs Distinct over
            ' the whole table, including rows of other competitions. The sequence stays the same
            ' from one use to the next because the loop only writes GB and never changes Grupo.
            Dim Grupos = From row In dtClafOri
                         Select Grupo = row.Field(Of String)("Grupo") Distinct
            Dim Rows1() As DataRow
            Dim Rows2() As DataRow
            Dim i As Short
            Dim j As Short

            For i = 0 To Grupos.Count - 1
                StrSQL = " idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND Grupo = '" & Trim(Grupos(i)) & "'"
                ' Puntos decides the reference team and PG breaks ties on it; if both are equal,
                ' the ordering DataTable.Select returns decides which row becomes Rows1(0).
                StrOrden = "Puntos DESC, PG DESC"
                ' A group with no row for the current competition is skipped. Any other exception
                ' is logged, ends the calculation and leaves the remaining groups with their
                ' previous GB.
                Rows1 = dtClafOri.Select(StrSQL, StrOrden)
                If Rows1.Length = 0 Then Continue For
                StrSQL = "idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND Grupo = '" & Trim(Grupos(i)) & "'"
                ' Excluding the reference team by idEquipo keeps it out of the loop below, so its
                ' GB comes only from the explicit 0 written after the loop.
                StrSQL = StrSQL & " AND idEquipo <> " & Trim(Rows1(0).Item("idEquipo"))
                Rows2 = dtClafOri.Select(StrSQL)

                For j = 0 To UBound(Rows2)
                    ' Worked example: reference PG 40, PP 12; other team PG 35, PP 18. Diferencia
                    ' = (40 - 35) + (18 - 12) = 11. A team with more PG than the reference gives a
                    ' negative Diferencia, which is stored as it is.
                    Diferencia = (Rows1(0).Item("PG") - Rows2(j).Item("PG")) + (Rows2(j).Item("PP") - Rows1(0).Item("PP"))     'Diferencia = (PG - PP)
                    ' Multiplying by 100 and dividing by 2 equals multiplying by 50, so the result
                    ' is always a whole number even when Diferencia is odd: 11 becomes 550 and 1
                    ' becomes 50. GB therefore holds half the combined gap, scaled by 100.
                    Diferencia = Diferencia * (100) / (2)                                       'Diferencia = Diferencias * 100 / 2
                    Rows2(j).Item("GB") = Diferencia                                            'Guardo GB

                Next
                Rows1(0).Item("GB") = 0
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole ranking in an order that later steps depend on. CLasificarPorDivision first
    ''' sets PuestoDi, Puesto and Puntos per group, which ClasificarConferencia sorts by and
    ''' DesEmpatarConferencia copies. Each block of groups is then numbered and its ties settled.
    ''' CalculoGB runs last because it reads Puntos and PG once all positions are fixed. C1, C2, C3
    ''' and PDG must already be filled when this is called.
    ''' </summary>
    Public Sub ClasificarConferencias(ByVal szTabla As String)
        Dim strGrupos As String
        Dim i As Short, G As Integer

        CLasificarPorDivision(szTabla)                                                      'clasifico por division

        For i = 1 To 2
            strGrupos = ""
            For G = 1 To 9
                If strGrupos = "" Then
                    ' Trim turns the number into text, so i = 2 and G = 3 give '23'. The first
                    ' code is written without a leading comma, which produces a list such as
                    ' '21','22',...,'29' that can go straight into an IN (...) filter.
                    strGrupos = strGrupos & "'" & Trim(i * 10 + G) & "'"
                Else
                    strGrupos = strGrupos & ",'" & Trim(i * 10 + G) & "'"
                End If
            Next
            ' ClasificarConferencia must run before DesEmpatarConferencia. The tie pass walks rows
            ' in PuestoCo order and treats teams with equal C1 as one consecutive run, and the C1
            ' DESC numbering is what places such teams next to each other.
            ClasificarConferencia(szTabla, strGrupos)
            DesEmpatarConferencia(szTabla, strGrupos)
        Next

        ' GB is computed once, over all groups, after both blocks have been ranked and their ties
        ' settled.
        CalculoGB(szTabla)

        WriteToFileDataTable("ClasificarConferencia_final", Mdl_Dataset.DsClasificacion, szTabla)

    End Sub

    ''' <summary>
    ''' Numbers every team of the given groups 1, 2, 3 ... into PuestoCo, sorted by C1 descending
    ''' and then by PuestoDi. sGrupos must already be a quoted, comma-separated list such as
    ''' '11','12', because it is placed directly inside IN (...).
    ''' </summary>
    Public Sub ClasificarConferencia(ByVal szTabla As String, ByVal sGrupos As String)
        Dim StrSQL As String, StrOrden As String
        Dim j As Short, k As Short
        Dim dtClafOr As DataTable
        Dim Rows1() As DataRow
        Dim Puesto As Short

        dtClafOr = Mdl_Dataset.DsClasificacion.Tables(szTabla)

        WriteToFileDataTable("ClasificarConferencia_antes", Mdl_Dataset.DsClasificacion, szTabla)

        StrSQL = "idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND Grupo IN (" & sGrupos & ")"
        ' PuestoDi, set by CLasificarPorDivision, only orders equal C1 values provisionally. Teams
        ' that still share C1 get consecutive numbers here and are reordered by
        ' DesEmpatarConferencia.
        StrOrden = "C1 DESC, PuestoDi"
        Rows1 = dtClafOr.Select(StrSQL, StrOrden)
        Puesto = 1
        For j = 0 To UBound(Rows1)
            ' Numbering is dense: equal C1 values still receive different positions. For example,
            ' three teams on 600 with three teams above them get 4, 5 and 6.
            Rows1(j).Item("PuestoCo") = Puesto
            Puesto += 1
            If Rows1(j).Item("PuestoCo") = -1 Then
                StrSQL = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds each run of teams in the block that share the same C1 and copies the run into
    ''' ClasificacionTmp1. It ranks the run there with DeshacerEmpateConferencia and writes the
    ''' resulting order back into PuestoCo, starting at the run's first position. Teams whose C1 is
    ''' unique keep the position ClasificarConferencia gave them.
    ''' </summary>
    Public Sub DesEmpatarConferencia(ByVal szTabla As String, ByVal sGrupos As String)
        Dim StrSQL As String
        Dim dtClafOr As DataTable
        Dim i As Short, G As Short, X As Short
        Dim Rows1() As DataRow
        Dim Rows2() As DataRow
        Dim Rows3() As DataRow
        Dim dtTmp As DataTable
        Dim szTmp As String
        Dim rowTmp As DataRow
        Dim Puesto As Short

        G = 0
        dtClafOr = Mdl_Dataset.DsClasificacion.Tables(szTabla)
        WriteToFileDataTable("DesEmpatarConferencia", Mdl_Dataset.DsClasificacion, szTabla)

        StrSQL = "idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND Grupo  IN (" & Trim(sGrupos) & ")"

        ' Walking in PuestoCo order means that the first member met in each tied run holds the
        ' lowest position of that run. That position becomes the starting position passed back
        ' below.
        Rows1 = dtClafOr.Select(StrSQL, "PuestoCo")
        For i = 0 To UBound(Rows1)
            StrSQL = "idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND Grupo IN (" & sGrupos & ")"
            ' Two teams count as tied when their C1 values are equal. The team itself is excluded
            ' by idEquipo, so Rows2 lists only its rivals in the run.
            StrSQL = StrSQL & " AND C1 = " & Trim(Rows1(i).Item("C1"))
            StrSQL = StrSQL & " AND idEquipo <> " & Trim(Rows1(i).Item("idEquipo"))
            Rows2 = dtClafOr.Select(StrSQL, "PuestoCo")
            If Rows2.Count > 0 Then
                ' The tie table is built for each run and removed at the end of this branch, so no
                ' rows carry over from one run to the next.
                szTmp = "ClasificacionTmp1"
                Mdl_Dataset.CrearTablaCLF(Mdl_Dataset.DsClasificacion, szTmp)
                dtTmp = Mdl_Dataset.DsClasificacion.Tables(szTmp)

                rowTmp = dtTmp.NewRow
                InicializarRow(rowTmp)

                rowTmp.Item("idCompe") = strCompe.idCompe
                rowTmp.Item("idEquipo") = Rows1(i).Item("idEquipo")

                ' Only a team whose Puesto in its group is 1 keeps PuestoDi 1; every other team
                ' gets 99. DeshacerEmpateConferencia uses this to leave group leaders out of its
                ' recount and, when the run spans several groups, to sort them ahead of the rest.
                If Rows1(i).Item("Puesto") = 1 Then
                    rowTmp.Item("PuestoDi") = Rows1(i).Item("Puesto")
                Else : rowTmp.Item("PuestoDi") = 99
                End If
                rowTmp.Item("Grupo") = Rows1(i).Item("Grupo")
                rowTmp.Item("C1") = Rows1(i).Item("C1")
                rowTmp.Item("C2") = Rows1(i).Item("C2")
                rowTmp.Item("C3") = Rows1(i).Item("C3")
                ' GF and GC are copied into GTF and GTC. DeshacerEmpateConferencia later turns
                ' them into GTF_GTC, its last sort key.
                rowTmp.Item("GTF") = Rows1(i).Item("GF")
                rowTmp.Item("GTC") = Rows1(i).Item("GC")
                rowTmp.Item("GTC") = Rows1(i).Item("GC")
                rowTmp.Item("GTC") = Rows1(i).Item("GC")
                rowTmp.Item("PCG") = Rows1(i).Item("PCG")
                ' Puesto keeps the run's first PuestoCo before the rivals are added. For a run
                ' starting at position 4, the tied teams end up on 4, 5, 6 and so on.
                Puesto = Rows1(i).Item("PuestoCo")

                dtTmp.Rows.Add(rowTmp)

                For X = 0 To UBound(Rows2)
                    rowTmp = dtTmp.NewRow
                    InicializarRow(rowTmp)

                    rowTmp.Item("idCompe") = strCompe.idCompe
                    rowTmp.Item("idEquipo") = Rows2(X).Item("idEquipo")

                    If Rows2(X).Item("Puesto") = 1 Then
                        rowTmp.Item("PuestoDi") = Rows2(X).Item("Puesto")
                    Else : rowTmp.Item("PuestoDi") = 99
                    End If
                    rowTmp.Item("Grupo") = Rows2(X).Item("Grupo")
                    rowTmp.Item("C1") = Rows2(X).Item("C1")
                    rowTmp.Item("C2") = Rows2(X).Item("C2")
                    rowTmp.Item("C3") = Rows2(X).Item("C3")
                    rowTmp.Item("GTF") = Rows2(X).Item("GF")
                    rowTmp.Item("GTC") = Rows2(X).Item("GC")
                    rowTmp.Item("PCG") = Rows2(X).Item("PCG")
                    dtTmp.Rows.Add(rowTmp)

                    ' Advancing i once for each rival copied into the run makes the outer loop
                    ' continue after the whole run. As a result, the same tie is not processed
                    ' again starting from a later member.
                    i = i + 1
                Next
                ' G is 0 here, so the second argument is 1. The run is ranked inside
                ' ClasificacionTmp1 and then each temporary PuestoCo is copied onto the matching
                ' idEquipo in szTabla as Puesto + PuestoCo - 1.
                DeshacerEmpateConferencia(szTmp, G + 1)

                ActualizarPuestosEquiposEmpatadosConferencia(szTabla, szTmp, Puesto)
                ' Removing the table also drops the POFFC and POFFCC columns that
                ' DeshacerEmpateConferencia added to it.
                Mdl_Dataset.DsClasificacion.Tables.Remove(szTmp)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ranks the teams of a temporary tie table. For each team whose PuestoDi is not 1, it queries
    ''' that team's games against the rivals returned by GetRivales, adds the counts and scores to
    ''' its counters and replaces Puntos with a per-thousand ratio. Those same teams then get POFFC
    ''' and POFFCC from PuntosEquiposPlayoff. Finally, PuestoCo is renumbered 1..n by a sort that
    ''' depends on how many distinct groups the run spans.
    ''' </summary>
    Public Sub DeshacerEmpateConferencia(ByVal szTabla As String, ByVal IndiceRecursividad As Short)
        Dim dtClafOr As DataTable
        Dim odaPartidosJugados As OdbcDataAdapter
        Dim dtPartidosJugados As DataTable
        Dim StrSQL As String
        Dim StrOrden As String
        Dim i As Integer
        Dim Rivales As String
        Dim j As Short
        Dim Puesto As Short
        Dim dRow As DataRow
        Dim rowsPG() As DataRow
        dtClafOr = Mdl_Dataset.DsClasificacion.Tables(szTabla)
        Dim rowsClf() As DataRow
        Try
            ' Adding a column that already exists throws, and the empty Catch ignores it, so POFFC
            ' and POFFCC are both present after these two blocks whether or not the table already
            ' had them.
            dtClafOr.Columns.Add("POFFC", Type.GetType("System.Int32"))
        Catch ex As Exception

        End Try
        Try
            dtClafOr.Columns.Add("POFFCC", Type.GetType("System.Int32"))
        Catch ex As Exception

        End Try
        ' Every row starts from 0, so values from an earlier call on the same table do not
        ' survive.
        For Each row As DataRow In dtClafOr.Rows
            row.Item("POFFC") = 0
            row.Item("POFFCC") = 0
        Next
        ' Rows with PuestoDi 1 skip the recount, so their counters and Puntos stay as
        ' DesEmpatarConferencia and InicializarRow left them.
        StrSQL = "idCompe = " & Trim(strCompe.idCompe) & " AND PuestoDi <> 1"
        rowsClf = dtClafOr.Select(StrSQL)
        For j = 0 To UBound(rowsClf)

            'rivales del equipo dentro del grupo
            Rivales = GetRivales(szTabla, CInt(rowsClf(j).Item("idEquipo")))

            ' A team with an empty rival list is skipped before any query runs, and its counters
            ' and Puntos are left untouched.
            If Rivales = "" Then GoTo siguiente_equipo

            ' Six SELECTs joined by UNION each return one aggregate row, labelled by LV. PL, GL
            ' and EL cover games with this team as idLoc where ResLoc is lower than, higher than
            ' or equal to ResVis. PV, GV and EV cover the same results with the team as idVis,
            ' judged from the visitor's side. NGF is always the team's own score and NGC the
            ' rival's. Each branch has a different LV literal, so UNION never merges two branches
            ' even when their counts match.
            StrSQL = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
            StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
            ' Only games with CodFase equal to strClf.iCodFase and Jornada between strClf.iJorIni
            ' and strClf.iJorFin, both ends included, are counted. The same window is repeated in
            ' every branch.
            StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
            StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
            StrSQL = StrSQL & " AND idVis IN(" & Rivales & ")"
            ' When Datos_Param.iClfFin is 1, only games with idEstado 7 count; otherwise any
            ' idEstado from 1 to 7 counts. Every branch repeats the same choice.
            If Datos_Param.iClfFin = 1 Then
                StrSQL = StrSQL & " AND idEstado = 7"
            Else
                StrSQL = StrSQL & " AND idEstado > 0"
                StrSQL = StrSQL & " AND idEstado <= 7"
            End If
            StrSQL = StrSQL & " AND ResLoc < ResVis"
            StrSQL = StrSQL & " UNION "
            StrSQL = StrSQL & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
            StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
            StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
            StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
            StrSQL = StrSQL & " AND idLoc IN(" & Rivales & ")"
            If Datos_Param.iClfFin = 1 Then
                StrSQL = StrSQL & " AND idEstado = 7"
            Else
                StrSQL = StrSQL & " AND idEstado > 0"
                StrSQL = StrSQL & " AND idEstado <= 7"
            End If
            StrSQL = StrSQL & " AND ResLoc > ResVis"
            StrSQL = StrSQL & " UNION "
            StrSQL = StrSQL & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
            StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
            StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
            StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
            StrSQL = StrSQL & " AND idVis IN(" & Rivales & ")"
            If Datos_Param.iClfFin = 1 Then
                StrSQL = StrSQL & " AND idEstado = 7"
            Else
                StrSQL = StrSQL & " AND idEstado > 0"
                StrSQL = StrSQL & " AND idEstado <= 7"
            End If
            StrSQL = StrSQL & " AND ResLoc > ResVis"
            StrSQL = StrSQL & " UNION "
            StrSQL = StrSQL & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
            StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
            StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
            StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
            StrSQL = StrSQL & " AND idLoc IN(" & Rivales & ")"
            If Datos_Param.iClfFin = 1 Then
                StrSQL = StrSQL & " AND idEstado = 7"
            Else
                StrSQL = StrSQL & " AND idEstado > 0"
                StrSQL = StrSQL & " AND idEstado <= 7"
            End If
            StrSQL = StrSQL & " AND ResLoc < ResVis"
            StrSQL = StrSQL & " UNION "
            StrSQL = StrSQL & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
            StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
            StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
            StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
            StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
            StrSQL = StrSQL & " AND idVis IN(" & Rivales & ")"
            If Datos_Param.iClfFin = 1 Then
                StrSQL = StrSQL & " AND idEstado = 7"
            Else
                StrSQL = StrSQL & " AND idEstado > 0"
                StrSQL = StrSQL & " AND idEstado <= 7"
            End If
            StrSQL = StrSQL & " AND ResLoc = ResVis"
            StrSQL = StrSQL & " UNION "
            StrSQL = StrSQL & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
            StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
            StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
            StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
            StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
            StrSQL = StrSQL & " AND idLoc IN(" & Rivales & ")"
            If Datos_Param.iClfFin = 1 Then
                StrSQL = StrSQL & " AND idEstado = 7"
            Else
                StrSQL = StrSQL & " AND idEstado > 0"
                StrSQL = StrSQL & " AND idEstado <= 7"
            End If
            StrSQL = StrSQL & " AND ResLoc = ResVis"
            ' Any failure while filling the table is logged and ends the whole routine. Teams
            ' already processed keep their new totals, the rest keep their old ones, and no
            ' PuestoCo is reassigned.
            odaPartidosJugados = New OdbcDataAdapter(StrSQL, odbcMySQL)
            dtPartidosJugados = New DataTable
            Try
                odaPartidosJugados.Fill(dtPartidosJugados)
                odaPartidosJugados.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Sub
            End Try
            odaPartidosJugados = Nothing
            ' NPJ is added to PJ for every label, and the label then decides which further
            ' counters receive it. GL and GV, where the team scored more, go to PG; PL and PV go
            ' to PP; EL and EV go to PE. Home labels feed the C-suffixed columns and away labels
            ' the F-suffixed ones, while GF and GC always grow by NGF and NGC.
            For i = 0 To dtPartidosJugados.Rows.Count - 1
                rowsClf(j).Item("PJ") = rowsClf(j).Item("PJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                Select Case Trim(dtPartidosJugados.Rows(i).Item("LV"))
                    Case "GL"
                        rowsClf(j).Item("PJC") = rowsClf(j).Item("PJC") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PG") = rowsClf(j).Item("PG") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PGC") = rowsClf(j).Item("PGC") + dtPartidosJugados.Rows(i).Item("NPJ")
                        ' Puntos and PuntosC or PuntosF grow by NPJ times strClf.pGanar, pPerder
                        ' or pEmpatar, according to the result.
                        rowsClf(j).Item("Puntos") = rowsClf(j).Item("Puntos") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pGanar
                        rowsClf(j).Item("PuntosC") = rowsClf(j).Item("PuntosC") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pGanar
                        rowsClf(j).Item("GF") = rowsClf(j).Item("GF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GFC") = rowsClf(j).Item("GFC") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GC") = rowsClf(j).Item("GC") + dtPartidosJugados.Rows(i).Item("NGC")
                        rowsClf(j).Item("GCC") = rowsClf(j).Item("GCC") + dtPartidosJugados.Rows(i).Item("NGC")
                    Case "GV"
                        rowsClf(j).Item("PJF") = rowsClf(j).Item("PJF") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PG") = rowsClf(j).Item("PG") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PGF") = rowsClf(j).Item("PGF") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("Puntos") = rowsClf(j).Item("Puntos") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pGanar
                        rowsClf(j).Item("PuntosF") = rowsClf(j).Item("PuntosF") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pGanar
                        rowsClf(j).Item("GF") = rowsClf(j).Item("GF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GFF") = rowsClf(j).Item("GFF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GC") = rowsClf(j).Item("GC") + dtPartidosJugados.Rows(i).Item("NGC")
                        rowsClf(j).Item("GCF") = rowsClf(j).Item("GCF") + dtPartidosJugados.Rows(i).Item("NGC")


                    Case "PL"
                        rowsClf(j).Item("PJC") = rowsClf(j).Item("PJC") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PP") = rowsClf(j).Item("PP") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PPC") = rowsClf(j).Item("PPC") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("Puntos") = rowsClf(j).Item("Puntos") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pPerder
                        rowsClf(j).Item("PuntosC") = rowsClf(j).Item("PuntosC") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pPerder
                        rowsClf(j).Item("GF") = rowsClf(j).Item("GF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GFC") = rowsClf(j).Item("GFC") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GC") = rowsClf(j).Item("GC") + dtPartidosJugados.Rows(i).Item("NGC")
                        rowsClf(j).Item("GCC") = rowsClf(j).Item("GCC") + dtPartidosJugados.Rows(i).Item("NGC")
                    Case "PV"
                        rowsClf(j).Item("PJF") = rowsClf(j).Item("PJF") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PP") = rowsClf(j).Item("PP") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PPF") = rowsClf(j).Item("PPF") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("Puntos") = rowsClf(j).Item("Puntos") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pPerder
                        rowsClf(j).Item("PuntosF") = rowsClf(j).Item("PuntosF") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pPerder
                        rowsClf(j).Item("GF") = rowsClf(j).Item("GF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GFF") = rowsClf(j).Item("GFF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GC") = rowsClf(j).Item("GC") + dtPartidosJugados.Rows(i).Item("NGC")
                        rowsClf(j).Item("GCF") = rowsClf(j).Item("GCF") + dtPartidosJugados.Rows(i).Item("NGC")
                    Case "EL"
                        rowsClf(j).Item("PJC") = rowsClf(j).Item("PJC") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PE") = rowsClf(j).Item("PE") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PEC") = rowsClf(j).Item("PEC") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("Puntos") = rowsClf(j).Item("Puntos") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pEmpatar
                        rowsClf(j).Item("PuntosC") = rowsClf(j).Item("PuntosC") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pEmpatar
                        rowsClf(j).Item("GF") = rowsClf(j).Item("GF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GFC") = rowsClf(j).Item("GFC") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GC") = rowsClf(j).Item("GC") + dtPartidosJugados.Rows(i).Item("NGC")
                        rowsClf(j).Item("GCC") = rowsClf(j).Item("GCC") + dtPartidosJugados.Rows(i).Item("NGC")
                    Case "EV"
                        rowsClf(j).Item("PJF") = rowsClf(j).Item("PJF") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PE") = rowsClf(j).Item("PE") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("PEF") = rowsClf(j).Item("PEF") + dtPartidosJugados.Rows(i).Item("NPJ")
                        rowsClf(j).Item("Puntos") = rowsClf(j).Item("Puntos") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pEmpatar
                        rowsClf(j).Item("PuntosF") = rowsClf(j).Item("PuntosF") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pEmpatar
                        rowsClf(j).Item("GF") = rowsClf(j).Item("GF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GFF") = rowsClf(j).Item("GFF") + dtPartidosJugados.Rows(i).Item("NGF")
                        rowsClf(j).Item("GC") = rowsClf(j).Item("GC") + dtPartidosJugados.Rows(i).Item("NGC")
                        rowsClf(j).Item("GCF") = rowsClf(j).Item("GCF") + dtPartidosJugados.Rows(i).Item("NGC")
                End Select
            Next
            dtPartidosJugados = Nothing
            ' Puntos is then replaced by PG per thousand games played, which discards the point
            ' totals added above. For example, 7 of 10 gives 700, and 2 of 3 gives 666 because \
            ' truncates. A team with PJ 0 gets 0 instead of a division error.
            If rowsClf(j).Item("PJ") <> 0 Then
                rowsClf(j).Item("Puntos") = rowsClf(j).Item("PG") * 1000 \ rowsClf(j).Item("PJ")
            Else
                rowsClf(j).Item("Puntos") = 0
            End If
siguiente_equipo:

        Next
        For j = 0 To UBound(rowsClf)
            ' rowsClf still holds only the PuestoDi <> 1 selection, so rows with PuestoDi 1 keep
            ' POFFC and POFFCC at 0. Teams of groups '11' to '19' take POFFC from the "E" call and
            ' POFFCC from the "O" call; every other group gets the two swapped.
            If rowsClf(j).Item("Grupo") = "11" Or rowsClf(j).Item("Grupo") = "12" Or rowsClf(j).Item("Grupo") = "13" Or rowsClf(j).Item("Grupo") = "14" Or rowsClf(j).Item("Grupo") = "15" Or rowsClf(j).Item("Grupo") = "16" Or rowsClf(j).Item("Grupo") = "17" Or rowsClf(j).Item("Grupo") = "18" Or rowsClf(j).Item("Grupo") = "19" Then
                rowsClf(j).Item("POFFC") = PuntosEquiposPlayoff(rowsClf(j).Item("idEquipo"), "E")
                rowsClf(j).Item("POFFCC") = PuntosEquiposPlayoff(rowsClf(j).Item("idEquipo"), "O")
            Else
                rowsClf(j).Item("POFFC") = PuntosEquiposPlayoff(rowsClf(j).Item("idEquipo"), "O")
                rowsClf(j).Item("POFFCC") = PuntosEquiposPlayoff(rowsClf(j).Item("idEquipo"), "E")
            End If
        Next
        ' Every position except 1 is cleared to 0 before the renumbering. If the sort below fails,
        ' its empty Catch leaves these zeros in place.
        StrSQL = "idCompe = " & Trim(strCompe.idCompe)
        rowsClf = dtClafOr.Select(StrSQL)
        For j = 0 To UBound(rowsClf)
            If rowsClf(j).Item("PuestoCo") <> 1 Then
                rowsClf(j).Item("PuestoCo") = 0
            End If
        Next
        Dim NumGrupos As Short
        ' NumGrupos counts the distinct Grupo values in the whole temporary table, which is how
        ' many groups the tied run spans.
        NumGrupos = GetNumRegDiferentes(szTabla, "Grupo")
        ' GTF_GTC is recomputed for every row, leaders included, from the GTF and GTC values
        ' copied in by DesEmpatarConferencia.
        For Each dRow In dtClafOr.Rows

            'SE COMPRUEBA
            dRow.Item("GTF_GTC") = dRow.Item("GTF") - dRow.Item("GTC")
        Next
        WriteToFileDataTable("DesHacerEmpateConferencia", Mdl_Dataset.DsClasificacion, szTabla)
        Try
            ' A run within one group is ordered by Puntos (the per-thousand ratio) first, then
            ' PuestoDi, C3, POFFC, POFFCC, PCG and GTF_GTC. A run across several groups puts
            ' PuestoDi first, so a team with PuestoDi 1 always precedes those with 99, followed by
            ' Puntos, PJ, C2 and the same later keys.
            If NumGrupos = 1 Then
                StrSQL = "idCompe = " & Trim(strCompe.idCompe)
                StrOrden = "Puntos DESC, PuestoDi, C3 DESC, POFFC DESC, POFFCC DESC, PCG DESC, GTF_GTC DESC"
            Else
                StrSQL = "idCompe = " & Trim(strCompe.idCompe)
                StrOrden = "PuestoDi, Puntos DESC, PJ DESC, C2 DESC, POFFC DESC, POFFCC DESC, PCG DESC, GTF_GTC DESC"
            End If
            rowsClf = dtClafOr.Select(StrSQL, StrOrden)
            Puesto = 1
            ' The new order is numbered 1..n into PuestoCo.
            ' ActualizarPuestosEquiposEmpatadosConferencia later offsets these numbers by the
            ' run's first position.
            For j = 0 To UBound(rowsClf)
                rowsClf(j).Item("PuestoCo") = Puesto
                Puesto += 1
            Next
            WriteToFileDataTable("DesHacerEmpateConferenciaFinal", Mdl_Dataset.DsClasificacion, szTabla)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets C1 for every row of the current competition to (PG * 1000 + PE * 500) \ PJ, so each PE
    ''' counts as half of a PG.
    ''' </summary>
    Public Sub CalcularCocienteGeneral(ByVal szTabla As String)
        Dim dtResult As DataTable

        dtResult = Mdl_Dataset.DsClasificacion.Tables(szTabla)
        Dim strSQL As String
        strSQL = "idCompe = " & Trim(strCompe.idCompe)
        Dim i As Short
        Dim Rows() As DataRow
        Rows = dtResult.Select(strSQL)
        For i = 0 To UBound(Rows)
            If Rows(i).Item("PJ") > 0 Then
                ' Example: PG 30, PE 2, PJ 50 gives (30000 + 1000) \ 50 = 620, and PG 2, PE 0, PJ
                ' 3 gives 666 because \ drops the remainder. A row with PJ 0 gets 0.
                Rows(i).Item("C1") = (Rows(i).Item("PG") * 1000 + Rows(i).Item("PE") * 500) \ Rows(i).Item("PJ")
            Else : Rows(i).Item("C1") = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets C2 to PCG * 1000 \ PCJ and adds the PUNdivPJ column holding PG * 1000 \ PJ; both are 0
    ''' when the divisor is 0. PCG and PCJ are the counters CalculoPartidosJugadosEnConferencia
    ''' fills from games against teams of the same block.
    ''' </summary>
    Public Sub CalcularCocienteConferencia(ByVal szTabla As String)
        Dim strSQl As String
        Dim i As Short
        Dim dtResult As DataTable
        dtResult = Mdl_Dataset.DsClasificacion.Tables(szTabla)
        Dim rows() As DataRow
        Try
            ' The column may already exist from an earlier call; the exception that raises is
            ' ignored and the existing column is reused.
            dtResult.Columns.Add("PUNdivPJ", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        strSQl = "idCompe = " & Trim(strCompe.idCompe)
        rows = dtResult.Select(strSQl)
        For i = 0 To UBound(rows)
            If rows(i).Item("PCJ") > 0 Then
                ' Example: PCG 12 and PCJ 18 give 12000 \ 18 = 666.
                rows(i).Item("C2") = (rows(i).Item("PCG") * 1000) \ (rows(i).Item("PCJ"))
            Else : rows(i).Item("C2") = 0
            End If
            Try
                rows(i).Item("PUNdivPJ") = 0
                ' An error inside the inner block, such as a DBNull in PG or PJ, resets PUNdivPJ
                ' to 0, and the loop goes on with the next row.
                Try
                    If rows(i).Item("PJ") > 0 Then
                        rows(i).Item("PUNdivPJ") = (rows(i).Item("PG") * 1000) \ rows(i).Item("PJ")
                    Else
                        rows(i).Item("PUNdivPJ") = 0
                    End If
                Catch ex As Exception
                    rows(i).Item("PUNdivPJ") = 0
                End Try
            Catch ex As Exception

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Sets C3 to PDG * 1000 \ PDJ for every row of the current competition, or 0 when PDJ is 0.
    ''' PDG and PDJ come from CalculoPartidosJugadosEnConferencia's games against the
    ''' GetRivalesGrupo list. Example: PDG 5 and PDJ 8 give 625.
    ''' </summary>
    Public Sub CalcularCocienteDivision(ByVal szTabla As String)
        Dim strSQL As String
        Dim i As Short
        Dim dtResult As DataTable
        Dim Rows() As DataRow

        dtResult = Mdl_Dataset.DsClasificacion.Tables(szTabla)

        strSQL = "idCompe = " & Trim(strCompe.idCompe)
        Rows = dtResult.Select(strSQL)
        For i = 0 To UBound(Rows)
            If Rows(i).Item("PDJ") > 0 Then
                Rows(i).Item("C3") = (Rows(i).Item("PDG") * 1000) \ Rows(i).Item("PDJ")
                'Calculo Cociente
            Else
                Rows(i).Item("C3") = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ranks each distinct Grupo in two passes. The first pass numbers PuestoDi by C3, then C1,
    ''' then PDG, and DesEmpatarDivision reorders runs still tied on both C3 and C1. The second pass
    ''' numbers Puesto by C1, then that PuestoDi, then PG, and copies C1 into Puntos. C1 therefore
    ''' decides Puesto, and the group ordering only separates teams whose C1 is equal.
    ''' </summary>
    Public Sub CLasificarPorDivision(ByVal szTabla As String)
        Dim StrSQL As String
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim dtClafOr As DataTable
        Dim Rows1() As DataRow
        Dim StrOrden As String
        Dim Puesto As Short
        dtClafOr = Mdl_Dataset.DsClasificacion.Tables(szTabla)
        Dim Grupos = From row In dtClafOr
                     Select Grupo = row.Field(Of String)("Grupo") Distinct

        For j = 0 To Grupos.Count - 1
            StrSQL = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo = '" & Trim(Grupos(j)) & "'"
            StrOrden = "C3 DESC, C1 DESC, PDG DESC"
            Rows1 = dtClafOr.Select(StrSQL, StrOrden)

            Puesto = 1
            ' PuestoDi must be a dense 1..n sequence here, because DesEmpatarDivision reads j + 1
            ' as a team's PuestoDi.
            For k = 0 To UBound(Rows1)
                Rows1(k).Item("PuestoDi") = Puesto
                Puesto = Puesto + 1
            Next

            ' Any error while breaking ties is ignored, and the group keeps the PuestoDi from the
            ' first pass.
            Try
                DesEmpatarDivision(szTabla, Trim(Grupos(j)))
            Catch ex As Exception

            End Try

            StrSQL = "idCompe = " & Trim(strCompe.idCompe) & " AND Grupo = '" & Trim(Grupos(j)) & "'"
            StrOrden = "C1 DESC, PuestoDi, PG DESC"                                                                                     'Ordeno
            Rows1 = dtClafOr.Select(StrSQL, StrOrden)                                'Selecciono

            Puesto = 1                                                                                                                  'Establezco el puesto inicial
            For k = 0 To UBound(Rows1)                                                                                                 'Recorro el array
                Rows1(k).Item("Puesto") = Puesto                                                                                       'Establezco el puesto
                ' From here on, Puntos equals C1 for every ranked row, which is what CalculoGB
                ' sorts on.
                Rows1(k).Item("Puntos") = Rows1(k).Item("C1")
                Puesto = Puesto + 1

            Next
        Next

    End Sub

    ''' <summary>
    ''' Breaks ties inside one group among teams that share both C3 and C1. Each run of such teams
    ''' is copied into ClasificacionTmp1 with only idEquipo, C3 and C2, ranked by DeshacerEmpate,
    ''' and written back into PuestoDi starting at the run's first position. Any exception ends the
    ''' routine silently, leaving later runs untouched.
    ''' </summary>
    Public Sub DesEmpatarDivision(ByVal szTabla As String, ByVal sGrupo As String)
        Try
            Dim StrSQL As String, StrOrden As String, szTmp As String
            Dim dtClafOr As DataTable
            Dim i As Short, ult As Short, j As Short, k As Short, n As Short
            Dim Rows1() As DataRow, Rows2() As DataRow
            Dim dtTmp As DataTable
            Dim rowTmp As DataRow
            Dim PuestoAnterior As Short
            dtClafOr = Mdl_Dataset.DsClasificacion.Tables(szTabla)
            ult = 0

            StrSQL = "idCompe = " & Trim(strCompe.idCompe)
            StrSQL = StrSQL & " AND Grupo = '" & Trim(sGrupo) & "'"
            StrOrden = "PuestoDi"
            Rows1 = dtClafOr.Select(StrSQL, StrOrden)

            For j = 0 To UBound(Rows1)

                ' Rows1 is sorted by PuestoDi, which CLasificarPorDivision has just numbered 1..n.
                ' So j + 1 equals the current team's PuestoDi and is the first position of any run
                ' that starts here.
                PuestoAnterior = j + 1

                StrSQL = "idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND Grupo ='" & sGrupo & "'"
                ' Rows count as tied only when both C3 and C1 match; the team itself is excluded
                ' by idEquipo, so Rows2 holds only its rivals.
                StrSQL = StrSQL & " AND C3 = " & Trim(Rows1(j).Item("C3"))
                StrSQL = StrSQL & " AND C1 = " & Trim(Rows1(j).Item("C1"))
                StrSQL = StrSQL & " AND idEquipo <> " & Trim(Rows1(j).Item("idEquipo"))

                StrOrden = "PuestoDi"
                Rows2 = dtClafOr.Select(StrSQL, StrOrden)
                If Rows2.Count > 0 Then

                    szTmp = "ClasificacionTmp1"
                    Mdl_Dataset.CrearTablaCLF(Mdl_Dataset.DsClasificacion, szTmp)
                    dtTmp = Mdl_Dataset.DsClasificacion.Tables(szTmp)
                    ' This routine does not remove the temporary table after use, so Clear empties
                    ' any rows left from a previous run before this run is copied in.
                    dtTmp.Clear()

                    rowTmp = dtTmp.NewRow
                    InicializarRow(rowTmp)

                    rowTmp.Item("idCompe") = strCompe.idCompe
                    rowTmp.Item("idEquipo") = Rows1(j).Item("idEquipo")
                    ' Only C3 and C2 are copied; the other columns of the temporary rows keep
                    ' whatever InicializarRow gives them.
                    rowTmp.Item("C3") = Rows1(j).Item("C3")
                    rowTmp.Item("C2") = Rows1(j).Item("C2")
                    dtTmp.Rows.Add(rowTmp)

                    For k = 0 To UBound(Rows2)
                        rowTmp = dtTmp.NewRow
                        InicializarRow(rowTmp)

                        rowTmp.Item("idCompe") = strCompe.idCompe
                        rowTmp.Item("idEquipo") = Rows2(k).Item("idEquipo")
                        rowTmp.Item("C3") = Rows2(k).Item("C3")
                        rowTmp.Item("C2") = Rows2(k).Item("C2")
                        dtTmp.Rows.Add(rowTmp)
                        ' Advancing j past each rival makes the outer loop resume after the run,
                        ' so a three-way tie is handled once rather than three times. This works
                        ' because tied teams have consecutive PuestoDi after the C3 DESC, C1 DESC
                        ' numbering.
                        j = j + 1
                    Next
                    ' ult stays 0, so DeshacerEmpate receives the tie table and the value 1.
                    DeshacerEmpate(szTmp, ult + 1)

                    ' Each temporary row's Puesto, as DeshacerEmpate left it, becomes PuestoDi =
                    ' PuestoAnterior + Puesto - 1 in the main table.
                    ActualizarPuestosEquiposEmpatadosDivision(szTabla, szTmp, PuestoAnterior)

                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns a comma-separated list of idEquipo values for every row of the current competition
    ''' whose Grupo falls in the same block as Grupo: '10' to '19' or '20' to '29'. The team passed
    ''' in is part of its own list. A Grupo outside both blocks leaves the IN list empty, and the
    ''' function returns an empty string, since Select either finds nothing or throws into the empty
    ''' Catch.
    ''' </summary>
    Public Function GetRivalesConferencia(ByVal szTabla As String, ByVal idEquipo As Integer, ByVal Grupo As String) As String
        Dim i As Short
        Dim StrSQL As String
        Dim StrRivales As String
        Dim StrContrario As String
        Dim rowsRival() As DataRow = Nothing

        StrContrario = ""
        Select Case Grupo
            Case "10", "11", "12", "13", "14", "15", "16", "17", "18", "19" : StrContrario = "'10','11','12','13','14','15','16','17','18','19'"
            Case "20", "21", "22", "23", "24", "25", "26", "27", "28", "29" : StrContrario = "'20','21','22','23','24','25','26','27','28','29'"
        End Select

        StrRivales = ""
        StrSQL = "idCompe = " & Trim(strCompe.idCompe) & " AND  Grupo IN(" & Trim(StrContrario) & ")"

        Try
            rowsRival = Mdl_Dataset.DsClasificacion.Tables(szTabla).Select(StrSQL)

            ' Example: teams 3, 7 and 12 in groups '11' and '14' give "3,7,12", ready to place
            ' inside an SQL IN (...).
            For i = 0 To UBound(rowsRival)
                If StrRivales = "" Then
                    StrRivales = Trim(rowsRival(i).Item("idEquipo"))
                Else
                    StrRivales = StrRivales & "," & Trim(rowsRival(i).Item("idEquipo"))
                End If
            Next
        Catch ex As Exception

        End Try

        Return StrRivales

    End Function

    ''' <summary>
    ''' For each row of the current competition, runs two Calendario queries and adds the results to
    ''' that row. The first uses the block rivals from GetRivalesConferencia and feeds PCJ, PCG,
    ''' PCP, PCE and PuntosCo; the second uses GetRivalesGrupo's list and feeds PDJ, PDG, PDP and
    ''' PDE. The counters are added to, not set, so a second call on the same rows would count every
    ''' game twice. The returned Integer stays 0; results reach callers only through the table.
    ''' </summary>
    Public Function CalculoPartidosJugadosEnConferencia(ByVal szTabla As String) As Integer
        CalculoPartidosJugadosEnConferencia = 0
        Try
            Dim StrSQL As String
            Dim dtPartidosJugados As DataTable
            Dim odaPartidosJugados As OdbcDataAdapter
            Dim i As Integer
            Dim rowsClf() As DataRow
            Dim j As Short
            Dim Rivales As String
            Dim RivalesGrupo As String

            StrSQL = "idCompe = " & Trim(strCompe.idCompe)

            rowsClf = Mdl_Dataset.DsClasificacion.Tables(szTabla).Select(StrSQL)
            For j = 0 To UBound(rowsClf)

                'rivales del equipo dentro de la conferencia
                Rivales = GetRivalesConferencia(szTabla, CInt(rowsClf(j).Item("idEquipo")), Trim(rowsClf(j).Item("Grupo")))

                'rivales del equipo dentro del grupo
                RivalesGrupo = GetRivalesGrupo(szTabla, CInt(rowsClf(j).Item("idEquipo")), Trim(rowsClf(j).Item("Grupo")))

                ' This is the same six-branch UNION as in DeshacerEmpateConferencia, with the
                ' rival filter at the end of each branch. Rivales is inserted as it is, so it has
                ' to be a non-empty comma-separated list of ids.
                StrSQL = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc < ResVis"
                StrSQL = StrSQL & " AND  idVis IN(" & Rivales & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc > ResVis"
                StrSQL = StrSQL & " AND  idLoc IN(" & Rivales & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc > ResVis"
                StrSQL = StrSQL & " AND  idVis IN(" & Rivales & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc < ResVis"
                StrSQL = StrSQL & " AND  idLoc IN(" & Rivales & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc = ResVis"
                StrSQL = StrSQL & " AND  idVis IN(" & Rivales & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc = ResVis"
                StrSQL = StrSQL & " AND  idloc IN(" & Rivales & ")"
                'fin // FASE 1
                odaPartidosJugados = New OdbcDataAdapter(StrSQL, odbcMySQL)
                dtPartidosJugados = New DataTable
                Try
                    odaPartidosJugados.Fill(dtPartidosJugados)
                    odaPartidosJugados.Dispose()
                Catch ex As Exception
                    WriteLog(ex.ToString)
                    ' A failed query is logged and ends the function at once. Rows already
                    ' processed keep their new counters, the remaining rows are not touched, and
                    ' the function still returns 0.
                    Exit Function
                End Try

                odaPartidosJugados = Nothing

                'partidos jugados en la conferencia
                For i = 0 To dtPartidosJugados.Rows.Count - 1
                    ' Each game against the block counts once in PCJ whatever the result. GL and
                    ' GV add to PCG, PL and PV to PCP, and EL and EV to PCE, while PuntosCo grows
                    ' by NPJ times pGanar, pPerder or pEmpatar.
                    Select Case Trim(dtPartidosJugados.Rows(i).Item("LV"))
                        Case "GL"
                            rowsClf(j).Item("PCJ") = rowsClf(j).Item("PCJ") + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos Confercencia
                            rowsClf(j).Item("PCG") = rowsClf(j).Item("PCG") + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos ConFerencia Ganados
                            rowsClf(j).Item("PuntosCo") = rowsClf(j).Item("PuntosCo") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pGanar     'Acumulo Puntos Conferencia
                        Case "GV"
                            rowsClf(j).Item("PCJ") = rowsClf(j).Item("PCJ") + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos Confercencia
                            rowsClf(j).Item("PCG") = rowsClf(j).Item("PCG") + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos ConFerencia Ganados
                            rowsClf(j).Item("PuntosCo") = rowsClf(j).Item("PuntosCo") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pGanar     'Acumulo Puntos Conferencia
                        Case "PL"
                            rowsClf(j).Item("PCJ") = rowsClf(j).Item("PCJ") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos Confercencia
                            rowsClf(j).Item("PCP") = rowsClf(j).Item("PCP") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos ConFerencia Perdidos
                            rowsClf(j).Item("PuntosCo") = rowsClf(j).Item("PuntosCo") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pPerder 'Acumulo Puntos Conferencia
                        Case "PV"
                            rowsClf(j).Item("PCJ") = rowsClf(j).Item("PCJ") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos Confercencia
                            rowsClf(j).Item("PCP") = rowsClf(j).Item("PCP") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos ConFerencia Perdidos
                            rowsClf(j).Item("PuntosCo") = rowsClf(j).Item("PuntosCo") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pPerder 'Acumulo Puntos Conferencia
                        Case "EL"
                            rowsClf(j).Item("PCJ") = rowsClf(j).Item("PCJ") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos Confercencia
                            rowsClf(j).Item("PCE") = rowsClf(j).Item("PCE") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos ConFerencia Empatados
                            rowsClf(j).Item("PuntosCo") = rowsClf(j).Item("PuntosCo") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pEmpatar 'Acumulo Puntos Conferencia
                        Case "EV"
                            rowsClf(j).Item("PCJ") = rowsClf(j).Item("PCJ") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos Confercencia
                            rowsClf(j).Item("PCE") = rowsClf(j).Item("PCE") + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos ConFerencia Empatados
                            rowsClf(j).Item("PuntosCo") = rowsClf(j).Item("PuntosCo") + dtPartidosJugados.Rows(i).Item("NPJ") * strClf.pEmpatar 'Acumulo Puntos Conferencia
                    End Select
                Next
                dtPartidosJugados = Nothing

                ' This second query for the same team is identical except that the rivals come
                ' from RivalesGrupo. Its counts feed only the PD columns that
                ' CalcularCocienteDivision turns into C3.
                StrSQL = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc < ResVis"
                StrSQL = StrSQL & " AND  idVis IN(" & RivalesGrupo & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc > ResVis"
                StrSQL = StrSQL & " AND  idLoc IN(" & RivalesGrupo & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc > ResVis"
                StrSQL = StrSQL & " AND  idVis IN(" & RivalesGrupo & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc < ResVis"
                StrSQL = StrSQL & " AND  idLoc IN(" & RivalesGrupo & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idLoc = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc = ResVis"
                StrSQL = StrSQL & " AND  idVis IN(" & RivalesGrupo & ")"

                StrSQL = StrSQL & " UNION "
                StrSQL = StrSQL & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
                StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
                StrSQL = StrSQL & " AND idVis = " & Trim(rowsClf(j).Item("idEquipo"))
                StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
                StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
                StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
                If Datos_Param.iClfFin = 1 Then
                    StrSQL = StrSQL & " AND idEstado = 7"
                Else
                    StrSQL = StrSQL & " AND idEstado > 0"
                    StrSQL = StrSQL & " AND idEstado <= 7"
                End If
                StrSQL = StrSQL & " AND ResLoc = ResVis"
                StrSQL = StrSQL & " AND  idloc IN(" & RivalesGrupo & ")"
                'fin // FASE 2
                odaPartidosJugados = New OdbcDataAdapter(StrSQL, odbcMySQL)
                dtPartidosJugados = New DataTable
                Try
                    odaPartidosJugados.Fill(dtPartidosJugados)
                    odaPartidosJugados.Dispose()
                Catch ex As Exception
                    WriteLog(ex.ToString)
                    Exit Function
                End Try
                odaPartidosJugados = Nothing
                ' Every label adds to PDJ; GL and GV also add to PDG, PL and PV to PDP, and EL and
                ' EV to PDE. So this call raises PDJ by exactly the sum it adds to PDG, PDP and
                ' PDE.
                With rowsClf(j)
                    For i = 0 To dtPartidosJugados.Rows.Count - 1
                        Select Case Trim(dtPartidosJugados.Rows(i).Item("LV"))
                            Case "GL"
                                .Item("PDJ") = .Item("PDJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                                .Item("PDG") = .Item("PDG") + dtPartidosJugados.Rows(i).Item("NPJ")
                            Case "GV"
                                .Item("PDJ") = .Item("PDJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                                .Item("PDG") = .Item("PDG") + dtPartidosJugados.Rows(i).Item("NPJ")
                            Case "PL"
                                .Item("PDJ") = .Item("PDJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                                .Item("PDP") = .Item("PDP") + dtPartidosJugados.Rows(i).Item("NPJ")
                            Case "PV"
                                .Item("PDJ") = .Item("PDJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                                .Item("PDP") = .Item("PDP") + dtPartidosJugados.Rows(i).Item("NPJ")
                            Case "EL"
                                .Item("PDJ") = .Item("PDJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                                .Item("PDE") = .Item("PDE") + dtPartidosJugados.Rows(i).Item("NPJ")
                            Case "EV"
                                .Item("PDJ") = .Item("PDJ") + dtPartidosJugados.Rows(i).Item("NPJ")
                                .Item("PDE") = .Item("PDE") + dtPartidosJugados.Rows(i).Item("NPJ")
                        End Select
                    Next
                End With

                dtPartidosJugados = Nothing
            Next

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Copies the order computed in the temporary table back to szTabla1. For each temporary row,
    ''' the main-table row with the same idCompe and idEquipo gets PuestoDi = iPuestoInicial +
    ''' Puesto - 1. Teams missing from szTabla1 are skipped, and any error stops the copy silently.
    ''' </summary>
    Public Sub ActualizarPuestosEquiposEmpatadosDivision(ByVal szTabla1 As String, ByVal szTabla2 As String, ByVal iPuestoInicial As Short)
        Try
            Dim strSQL As String
            Dim i As Short
            Dim dtTabla1 As DataTable
            Dim dtTabla2 As DataTable
            Dim Rows2() As DataRow
            Dim Rows1() As DataRow

            strSQL = "idCompe = " & Trim(strCompe.idCompe)

            dtTabla1 = Mdl_Dataset.DsClasificacion.Tables(szTabla1)
            dtTabla2 = Mdl_Dataset.DsClasificacion.Tables(szTabla2)

            Rows2 = dtTabla2.Select(strSQL)
            For i = 0 To UBound(Rows2)
                strSQL = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo = " & Trim(Rows2(i).Item("idEquipo"))
                Rows1 = dtTabla1.Select(strSQL)
                If Rows1.Count > 0 Then
                    ' Example: iPuestoInicial 5 with temporary Puesto values 1, 2 and 3 gives
                    ' PuestoDi 5, 6 and 7.
                    Rows1(0).Item("PuestoDi") = iPuestoInicial + Rows2(i).Item("Puesto") - 1
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the value of column szCol, converted to Integer, from the first row whose idEquipo
    ''' matches, looking across all competitions in the table. It returns -1 when no row matches or
    ''' when anything fails, such as a missing column or a value that cannot become an Integer. A
    ''' stored -1 therefore cannot be told apart from a failure.
    ''' </summary>
    Public Function GetColFromTable(ByVal szTabla As String, ByVal szCol As String, ByVal idEquipo As Integer) As Integer
        GetColFromTable = -1
        Try
            Dim rowsTmp() As DataRow
            Dim strSQL As String
            strSQL = "idEquipo = " & Trim(idEquipo)
            rowsTmp = Mdl_Dataset.DsClasificacion.Tables(szTabla).Select(strSQL)
            If rowsTmp.Count > 0 Then
                GetColFromTable = rowsTmp(0).Item(szCol)
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Counts the distinct values of szCol over every row of the table, whatever its idCompe.
    ''' Field(Of String) returns Nothing for DBNull, so all such rows count together as one extra
    ''' value. For example, groups '11', '11' and '14' give 2.
    ''' </summary>
    Public Function GetNumRegDiferentes(ByVal szTabla As String, ByVal szCol As String) As Short
        Dim Rows = From row In Mdl_Dataset.DsClasificacion.Tables(szTabla)
                   Select Grupo = row.Field(Of String)(szCol)
        Return Rows.Distinct.Count
    End Function

    ''' <summary>
    ''' This is the conference counterpart of ActualizarPuestosEquiposEmpatadosDivision: each
    ''' temporary row's PuestoCo, offset by iPuestoInicial - 1, is written to the row with the same
    ''' idCompe and idEquipo in szTabla1. Errors are not caught here.
    ''' </summary>
    Public Sub ActualizarPuestosEquiposEmpatadosConferencia(ByVal szTabla1 As String, ByVal szTabla2 As String, ByVal iPuestoInicial As Short)
        Dim strSQL As String
        Dim i As Short
        Dim dtTabla1 As DataTable
        Dim dtTabla2 As DataTable
        Dim rowsTabla2() As DataRow
        Dim rowsTabla1() As DataRow

        dtTabla1 = Mdl_Dataset.DsClasificacion.Tables(szTabla1)
        dtTabla2 = Mdl_Dataset.DsClasificacion.Tables(szTabla2)

        strSQL = "idCompe = " & Trim(strCompe.idCompe)

        rowsTabla2 = dtTabla2.Select(strSQL)
        For i = 0 To UBound(rowsTabla2)
            strSQL = "idCompe = " & Trim(strCompe.idCompe)
            strSQL = strSQL & " AND idEquipo = " & Trim(rowsTabla2(i).Item("idEquipo"))
            rowsTabla1 = dtTabla1.Select(strSQL)
            If rowsTabla1.Count > 0 Then
                ' Example: a run starting at PuestoCo 4 whose temporary order is 1, 2 gives 4 and
                ' 5. A temporary PuestoCo of 0, left when the renumbering in
                ' DeshacerEmpateConferencia fails, would give iPuestoInicial - 1.
                rowsTabla1(0).Item("PuestoCo") = iPuestoInicial + rowsTabla2(i).Item("PuestoCo") - 1

            End If
            If rowsTabla1(0).Item("PuestoCo") = -1 Then
                strSQL = ""
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns one team's games won per thousand games played against the teams that
    ''' NBA_GetRivalesPlayOff lists for strClf.iJorFin and sConf. It uses the same Calendario window
    ''' and idEstado rule as the other queries. Drawn games count as played but not won. The result
    ''' is 0 when the rival list is empty, when no games match or when the query fails.
    ''' </summary>
    Public Function PuntosEquiposPlayoff(ByVal idEquipo As Integer, ByVal sConf As String) As Integer
        PuntosEquiposPlayoff = 0
        Dim StrSQL As String
        Dim dtPartidosJugados As DataTable
        Dim odaPartidosJugados As OdbcDataAdapter
        Dim i As Integer
        Dim Rivales As String
        Dim partidosjugadosconf As Integer = 0
        Dim partidosganadosconf As Integer = 0
        Dim puntosconf As Integer = 0
        Rivales = NBA_GetRivalesPlayOff(strClf.iJorFin, idEquipo, sConf)
        ' An empty list jumps straight to Salir, so no SQL with an empty IN list is built and the
        ' result stays 0.
        If Rivales = "" Then GoTo Salir

        StrSQL = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
        StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND idLoc = " & Trim(idEquipo)
        StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
        StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
        StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
        StrSQL = StrSQL & " AND idVis IN(" & Rivales & ")"
        If Datos_Param.iClfFin = 1 Then
            StrSQL = StrSQL & " AND idEstado = 7"
        Else
            StrSQL = StrSQL & " AND idEstado > 0"
            StrSQL = StrSQL & " AND idEstado <= 7"
        End If
        StrSQL = StrSQL & " AND ResLoc < ResVis"
        StrSQL = StrSQL & " UNION "

        StrSQL = StrSQL & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
        StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND idVis = " & Trim(idEquipo)
        StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
        StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
        StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
        StrSQL = StrSQL & " AND idLoc IN(" & Rivales & ")"
        If Datos_Param.iClfFin = 1 Then
            StrSQL = StrSQL & " AND idEstado = 7"
        Else
            StrSQL = StrSQL & " AND idEstado > 0"
            StrSQL = StrSQL & " AND idEstado <= 7"
        End If
        StrSQL = StrSQL & " AND ResLoc > ResVis"
        StrSQL = StrSQL & " UNION "

        StrSQL = StrSQL & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
        StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND idLoc = " & Trim(idEquipo)
        StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
        StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
        StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
        StrSQL = StrSQL & " AND idVis IN(" & Rivales & ")"
        If Datos_Param.iClfFin = 1 Then
            StrSQL = StrSQL & " AND idEstado = 7"
        Else
            StrSQL = StrSQL & " AND idEstado > 0"
            StrSQL = StrSQL & " AND idEstado <= 7"
        End If
        StrSQL = StrSQL & " AND ResLoc > ResVis"
        StrSQL = StrSQL & " UNION "

        StrSQL = StrSQL & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
        StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND idVis = " & Trim(idEquipo)
        StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
        StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
        StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
        StrSQL = StrSQL & " AND idLoc IN(" & Rivales & ")"
        If Datos_Param.iClfFin = 1 Then
            StrSQL = StrSQL & " AND idEstado = 7"
        Else
            StrSQL = StrSQL & " AND idEstado > 0"
            StrSQL = StrSQL & " AND idEstado <= 7"
        End If
        StrSQL = StrSQL & " AND ResLoc < ResVis"
        StrSQL = StrSQL & " UNION "

        StrSQL = StrSQL & "SELECT ""EL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
        StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND idLoc = " & Trim(idEquipo)
        StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
        StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
        StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
        StrSQL = StrSQL & " AND idVis IN(" & Rivales & ")"
        If Datos_Param.iClfFin = 1 Then
            StrSQL = StrSQL & " AND idEstado = 7"
        Else
            StrSQL = StrSQL & " AND idEstado > 0"
            StrSQL = StrSQL & " AND idEstado <= 7"
        End If
        StrSQL = StrSQL & " AND ResLoc = ResVis"
        StrSQL = StrSQL & " UNION "

        StrSQL = StrSQL & "SELECT ""EV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
        StrSQL = StrSQL & " WHERE idCompe = " & Trim(strCompe.idCompe)
        StrSQL = StrSQL & " AND idVis = " & Trim(idEquipo)
        StrSQL = StrSQL & " AND CodFase = " & Trim(strClf.iCodFase)
        StrSQL = StrSQL & " AND Jornada >= " & Trim(strClf.iJorIni)
        StrSQL = StrSQL & " AND Jornada <= " & Trim(strClf.iJorFin)
        StrSQL = StrSQL & " AND idLoc IN(" & Rivales & ")"
        If Datos_Param.iClfFin = 1 Then
            StrSQL = StrSQL & " AND idEstado = 7"
        Else
            StrSQL = StrSQL & " AND idEstado > 0"
            StrSQL = StrSQL & " AND idEstado <= 7"
        End If
        StrSQL = StrSQL & " AND ResLoc = ResVis"

        odaPartidosJugados = New OdbcDataAdapter(StrSQL, odbcMySQL)
        dtPartidosJugados = New DataTable
        Try
            odaPartidosJugados.Fill(dtPartidosJugados)
            odaPartidosJugados.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            Exit Function
        End Try

        odaPartidosJugados = Nothing

        ' NPJ of every label is added to the played total; only GL and GV add to the won total.
        For i = 0 To dtPartidosJugados.Rows.Count - 1
            partidosjugadosconf = partidosjugadosconf + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos Confercencia
            Select Case Trim(dtPartidosJugados.Rows(i).Item("LV"))
                Case "GL"
                    partidosganadosconf = partidosganadosconf + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos ConFerencia Ganados

                Case "GV"
                    partidosganadosconf = partidosganadosconf + dtPartidosJugados.Rows(i).Item("NPJ")         'Acumulo Partidos ConFerencia Ganados


                Case "PL"
                    puntosconf = puntosconf + dtPartidosJugados.Rows(i).Item("NPJ")     'Acumulo Partidos ConFerencia Perdidos


                Case "PV"
                    puntosconf = puntosconf + dtPartidosJugados.Rows(i).Item("NPJ")

                Case "EL", "EV"
            End Select
        Next
        dtPartidosJugados = Nothing

        ' Example: 6 won of 10 played gives 600, and 2 of 3 gives 666 after \ truncates. These
        ' values become the POFFC and POFFCC sort keys in DeshacerEmpateConferencia.
        If partidosjugadosconf = 0 Then
            PuntosEquiposPlayoff = 0
        Else
            PuntosEquiposPlayoff = (partidosganadosconf * 1000) \ (partidosjugadosconf)
        End If

Salir:
    End Function
End Module

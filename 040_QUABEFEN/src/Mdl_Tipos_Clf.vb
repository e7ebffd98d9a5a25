Imports OE_DLL_XML_MYSQL_64.Mdl_Dataset
Imports OE_DLL_XML_MYSQL_64.Mdl_Calculos
Imports OE_DLL_XML_MYSQL_64.Modulos_Generales
Imports OE_DLL_XML_MYSQL_64.Mdl_XML
Imports OE_DLL_XML_MYSQL_64.DatosGenerales

Imports OE_DLL_XML_MYSQL_64.Mdl_FuncionesNBA
Imports OE_DLL_XML_MYSQL_64.Mdl_Calculos2

''' <summary>
''' This module holds the ranking schemes. Every ClasificacionTipoN works on
''' DsClasificacion.Tables(szTabla), takes the competition from strCompe and the phase and matchday
''' range from strClf, and writes a 1-based position into the Puesto column of each row it ranks. A
''' method returns 0 on success, or 10000 after an exception has been logged with WriteLog and, in
''' most methods, copied to MensajeError. Where a gol-average step closes the method, that step's
''' result is often what comes back. Every sort expression ends in idEquipo, so rows that tie on
''' every other criterion still get distinct, repeatable positions in the first ordering.
''' </summary>
Module Mdl_Tipos_Clf

    '********************
    '********************
    '*** CLASIFICACIONES
    '********************
    '********************

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS
    ' GF_GC Y GF
    '********************
    Function ClasificacionTipo1(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' With no matchday played there are no results to rank, so teams are listed alphabetically
        ' and 0 is returned without touching GF_GC or Puesto.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        Try
            'PROPIEDADES SEGUN EL TIPO
            'CREAR COLUMNAS CALCULADAS
            For Each fila In myTable.Rows
                ' GF_GC has to be stored before the Select because the sort expression reads it.
                ' Example: GF 12, GC 7 gives 5. Every row of the table is updated, whatever its
                ' idCompe.
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            '***********************************************************************************
            ' Ordenar por Puntos, GF_GC ,GF
            '***********************************************************************************

            strWHere = " idCompe = " & Trim(strCompe.idCompe)
            ' Points decide first, then goal difference, then goals scored. idEquipo last makes
            ' teams level on all three get consecutive, stable positions.
            strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
            ' The filter keeps only rows of the current competition. Rows of other competitions in
            ' the same table keep whatever Puesto they already had.
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer

            iPuesto = 1

            ' UBound of an empty result is -1, so when no rows match, no position is written.
            For i = 0 To UBound(aRows)
                ' Positions follow the sort order exactly, 1 to n with no gaps and no shared
                ' places.
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

        Catch ex As Exception
            ' MensajeError carries the full exception text so the caller can show it. 10000 is the
            ' error code every scheme in this module returns.
            MensajeError = "ClasificacionTipo1, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function


    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC Y GF
    ' apartir de PUNTOS y prorrogas y 
    ' si hay empatados tiran los goles
    '********************
    Function ClasificacionTipo2(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow
        Dim iRes As Integer


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' This is the same no-matchday fallback as Tipo1.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        iRes = 0
        Try
            'PROPIEDADES SEGUN EL TIPO
            'CREAR COLUMNAS CALCULADAS
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            '***********************************************************************************
            ' Ordenar por GF_GC ,GF, prorrogas, GolAverage
            '***********************************************************************************

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' This is the same first ordering as Tipo1. The gol-average step below may then
            ' rearrange teams.
            strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer

            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            ' calculo Gol average en segunda vuelta si es a 2 juegos y hay mas puntos
            If CheckIfSegundaVuelta() Then
                ' Gol average is applied only once CheckIfSegundaVuelta reports the second round.
                ' Before that, the first ordering stands and 0 is returned.
                iRes = ClasificacionGolAverage(szTabla, 0)
            End If
            ' iRes is 0 unless the gol-average step ran, in which case its result is passed on.
            Return (iRes)

        Catch ex As Exception
            MensajeError = "ClasificacionTipo2, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function


    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC Y GF
    ' apartir de PUNTOS y prorrogas y 
    ' si hay empatados tiran los goles
    ' IGUAL Q LA ANTERIOR SOLO Q NUNCA 
    ' SE COMPARTEN PUESTOS
    '********************
    Function ClasificacionTipo3(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow
        Dim iRes As Integer


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        iRes = 0

        Try
            'PROPIEDADES SEGUN EL TIPO
            'CREAR COLUMNAS CALCULADAS
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            '***********************************************************************************
            ' Ordenar por GF_GC ,GF, prorrogas, GolAverage
            '***********************************************************************************

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' The code matches Tipo2: same ordering and the same conditional gol-average step.
            strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer

            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            ' calculo Gol average en segunda vuelta si es a 2 juegos y hay mas puntos
            If CheckIfSegundaVuelta() Then
                ' Gol average runs only in the second round, as in Tipo2.
                iRes = ClasificacionGolAverage(szTabla, 0)
            End If
            Return (iRes)

        Catch ex As Exception
            MensajeError = "ClasificacionTipo3, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS IGUAL Q 1
    ' PERO CON EL %VICTORIAS
    '********************
    Function ClasificacionTipo4(ByVal szTabla As String) As Integer
        Dim iResult As Integer

        iResult = 0

        ' The fallback here skips all the conference calculations below.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        Try
            'HAY DOS ORDENACIONES
            '===================
            '  1º ORDENACION
            '===================
            'PROPIEDADES SEGUN EL TIPO

            'CALCULAR CAMPOS PARA LUEGO CALCULAR LAS CLASIFICACIONES ESPECIFICAS NBA, JUEGOS.. ETC
            CalculoPartidosJugadosEnConferencia(szTabla)
            ' The call order matters to ClasificarConferencias: conference games are counted
            ' first, then the general, division and conference quotients are filled, and only then
            ' are conferences ranked.
            CalcularCocienteGeneral(szTabla)
            CalcularCocienteDivision(szTabla)
            CalcularCocienteConferencia(szTabla)

            'ordenar y clasificar
            ClasificarConferencias(szTabla)

        Catch ex As Exception
            ' Unlike the other schemes, this one logs the exception but does not set MensajeError.
            WriteLog(ex.ToString)
            Return (10000)
        End Try

        ' 0 is returned whether or not the ranking steps inside the Try changed anything, as long
        ' as none of them threw.
        Return (0)
    End Function

    ''' <summary>
    ''' This ranks each group separately by points, goal difference and goals scored, then runs the
    ''' gol-average step over the whole table.
    ''' </summary>
    Function ClasificacionTipo7(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' The fallback returns before GF_GC or GTF_GTC is computed.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            ' This runs outside any Try, so an exception here reaches the caller instead of
            ' becoming 10000. The same holds for the GTF_GTC loop below.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        For Each fila In myTable.Rows
            ' GTF_GTC is derived the same way as GF_GC, from the GTF and GTC columns. Example: GTF
            ' 30, GTC 22 gives 8.
            fila("GTF_GTC") = fila("GTF") - fila("GTC")
        Next

        'AQUI SE HACE LA CLASIFICACION POR GRUPOS

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1

            ' szGrupos is a deferred query. Count and every szGrupos(j) re-read the table, and
            ' each index walks the distinct list from the start. Grupo must not change while this
            ' loop runs, or a group could be skipped or ranked twice. The list covers every row of
            ' the table, so a group with no rows in this competition just gives an empty
            ' selection.
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                ' The group name is trimmed before it goes into the filter expression. The
                ' comparison is therefore against the trimmed text inside quotes.
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                ' Positions restart at 1 inside each group, so Puesto is a rank within the group,
                ' not within the competition.
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For i = 0 To UBound(aRows)
                    aRows(i).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo7, " & ex.ToString
                WriteLog(ex.ToString)
                ' A failure in one group is logged and recorded as the return value, and the loop
                ' goes on with the next group. The gol-average result below does not replace
                ' it.
                ClasificacionTipo7 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================
        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo7 = 0 Then ClasificacionTipo7 = iGolAverage
        ' The gol-average step runs after every group has its first-pass positions. Its result is
        ' what the caller receives.
        Return (ClasificacionTipo7)

        '=========================================

    End Function

    '********************
    ' FUNCION SIMILAR A LA 16
    ' PERO QUE LOS GRUPOS SEPARADOS DE UNO EN UNO
    ' CON 3 PUNTOS POR PARTIDO SIEMPRE
    '********************
    Function ClasificacionTipo8(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        myTable = DsClasificacion.Tables(szTabla)
        ' This fills GF_GC before the per-group Select, which sorts on it. The loop runs outside
        ' the Try, so a failure reaches the caller.
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")

        Next

        'AQUI SE HACE LA CLASIFICACION POR GRUPOS

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1


            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                ' Each group is ranked independently with positions restarting at 1, the same as
                ' Tipo7.
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For i = 0 To UBound(aRows)
                    aRows(i).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo8, " & ex.ToString
                WriteLog(ex.ToString)
                ' The loop continues with the other groups. The gol-average result assigned below
                ' does not replace this value.
                ClasificacionTipo8 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo8 = 0 Then ClasificacionTipo8 = iGolAverage
        ' The value returned is the gol-average result.
        Return (ClasificacionTipo8)


        '=========================================

    End Function

    '********************
    ' FUNCION SIMILAR A LA 16
    ' el puntos x 4 para que tenga mas peso        ???
    '********************
    Function ClasificacionTipo9(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' Any nonzero phase code counts as true. Only rows of the current phase (CodFase =
        ' strClf.iCodFase) receive carried-over points.
        If iFase Then

            Dim aRows() As DataRow

            ' Rows are filtered by competition and current phase, so teams of other phases held in
            ' the same table never get points added.
            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, "", 2)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)
            Next

        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        If strClf.iJorFin = 0 Then
            ' The carry-over above has already run when this fallback returns. Puntos then
            ' includes the previous phase's points even though the order shown is alphabetical.
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        For Each fila In myTable.Rows
            ' GF_GC is filled after the carry-over, so it still reflects only GF and GC. The
            ' points added from the previous phase do not enter it.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1

            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Puntos here already includes carried-over points, so previous-phase results
                ' weigh in the first criterion.
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                Dim aRows() As DataRow
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For i = 0 To UBound(aRows)
                    aRows(i).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                ' A failure is logged for this group only and ranking continues with the next one.
                MensajeError = "ClasificacionTipo9, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo9 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo9 = 0 Then ClasificacionTipo9 = iGolAverage

        Return (ClasificacionTipo9)

        '=========================================

    End Function


    '********************
    ' FUNCION IGUAL QUE 4
    ' PERO CON EL numpuntos/Partidosjugados x 10
    ' HAY UNA GRIETA Y ESTA ES QUE LOS GEN Y EUR GRUPOS
    ' EL EQ QUE CLASIFICA SEGUNDO EN VARIOS GRUPOS
    ' ES MEJOR EQUIPO QUE EL Q TIENE MEJOR PUNTUACION
    ' SI HAY MENOS PARTIDOS JUGADOS
    ' PARA TAPAR ESTA BRECHA BASTARIA CON ENTRAR POR INSERTAR
    ' ANTES OK POR CADA PARTIDO QUE UN EQ CLASIFICA SEGUNDO EN UN GRUPO
    ' ASI TODOS TENDRAN LOS MISMO PJ Y LO Q DIFERENCIA 
    ' AL EQ SERA LA PUNTUACION
    '
    ' TODO ESTO SUPONIENDO Q TODOS LOS GRUPOS TIENEN EL MISMO NUMERO DE EQ
    '********************
    Function ClasificacionTipo10(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        '===================
        'SUMAR X10 PARA DAR MAS PUNTOS AL PRIMERO EN GRUPO
        '===================
        SumarPuntosDiferenciaGoles()

        '===================
        'CREAR COLUMNAS CALCULADAS
        '===================
        Try
            ' SumarPuntosDiferenciaGoles has already changed Puntos before this loop. It runs
            ' outside the Try, so a failure there reaches the caller.
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            '===================
            ' Ordenar por Puntos y PG
            '===================

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' Wins rank right after points and before goal difference, so at equal points the team
            ' with more wins goes first.
            strOrderby = "Puntos DESC , PG DESC , GF_GC DESC, GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer

            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            '===================
            '  2º ORDENACION
            '===================
            ClasificacionGolAverage(szTabla, 0)

            ' 0 is returned even after the gol-average step has run, because its result is not
            ' passed back here.
            Return (0)
        Catch ex As Exception
            MensajeError = "ClasificacionTipo10, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' Sale la diferencia de goles en y el q es mayor sale primero
    ' NO SE CALCULA GOLAVERAGE
    ' GOD KING
    '********************
    Function ClasificacionTipo11(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow

        Dim myTable As DataTable

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        myTable = DsClasificacion.Tables(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            ' This derived column is filled inside the Try, so a failure is reported as 10000.
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' This is the same first ordering as Tipo1, before the gol-average step.
            strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer

            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            ' The gol-average result is returned directly, so any code it produces reaches the
            ' caller.
            Return (ClasificacionGolAverage(szTabla, 0))
        Catch ex As Exception
            MensajeError = "ClasificacionTipo11, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' Funcion similar a la 1
    ' pero el criterio de desempate es puntos y
    ' diferencia a favor en contra y luego goles a favor
    ' y no se pasa por gol average
    ' como las 9 o 13 pero puntos x 1
    '
    ' CON PUNTOS X1
    '
    '********************
    Function ClasificacionTipo12(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer
        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow

        Dim myTable As DataTable

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If


        ' The table is fetched after the fallback check, so the alphabetical path never touches it
        ' here.
        myTable = DsClasificacion.Tables(szTabla)
        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        For Each fila In myTable.Rows
            ' GF_GC runs outside the Try and over every row of the table.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'AQUI SE HACE LA CLASIFICACION POR GRUPOS
        '
        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' The ordering is points, goal difference and goals scored, within each group.
                strOrderby = "Puntos DESC, GF_GC DESC , GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iPuesto As Integer
                iPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo9, " & ex.ToString
                WriteLog(ex.ToString)
                ' The group's failure is recorded and the loop goes on; it is returned at the end.
                ClasificacionTipo12 = 10000
            End Try

        Next


        '===================
        '  2º ORDENACION
        '===================
        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo12 = 0 Then ClasificacionTipo12 = iGolAverage
        Return (ClasificacionTipo12)

    End Function

    '********************
    ' FUNCION SIMILAR A LA 16
    ' PERO TENIENDO EN CUENTA NUMERO DE CHICHARRAZOS
    ' EN GRUPOS DE EQUIPOS
    '********************
    Function ClasificacionTipo13(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0


        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' The carry-over runs only when a previous phase exists, and it runs before GF_GC is
        ' derived.
        If iFase Then

            Dim aRows() As DataRow

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 1)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next

        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            ' This method has no no-matchday fallback, so it always ranks, even with no matchday
            ' played.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                Dim aRows() As DataRow
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo13, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo13 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo13 = 0 Then ClasificacionTipo13 = iGolAverage

        Return (ClasificacionTipo13)

    End Function

    '********************
    ' FUNCION SIMILAR A LA 16
    ' PERO TENIENDO EN CUENTA NUMERO DE CHICHARRAZOS
    ' EN GRUPOS DE EQUIPOS
    ' SIN PUNTOS  EN FECHA 1
    '********************
    Function ClasificacionTipo14(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0


        ' sumar los puntos de las FASE / eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' This works the same way as Tipo13, and again there is no alphabetical fallback in this
        ' method.
        If iFase Then

            Dim aRows() As DataRow

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 1)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next

        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                Dim aRows() As DataRow
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo13, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo14 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo14 = 0 Then ClasificacionTipo14 = iGolAverage

        Return (ClasificacionTipo14)
    End Function
    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GANADOS POR PUNTOS,
    ' GANADOS_PERDIDOS= PG - PP
    ' apartir de PUNTOS y prorrogas? y 
    ' si hay empatados tiran los goles
    ' SOLO TRAS LAS ULTIMAS FASES
    '********************
    Function ClasificacionTipo15(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' sumar los puntos de las FASE / eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' The carry-over is the same as in Tipo9, with an empty group name and 2 as the last
        ' argument to GetRivalesDeUnaFase.
        If iFase Then

            Dim aRows() As DataRow

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, "", 2)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos

                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next

        End If


        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next


        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1

            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                Dim aRows() As DataRow
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo15, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo15 = 10000
            End Try
        Next

        '===================
        '  2º ORDENACION
        '===================
        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo15 = 0 Then ClasificacionTipo15 = iGolAverage
        Return (ClasificacionTipo15)

    End Function


    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PJ , los GC
    ' y los GF
    ' sin tener en cuenta prorrogas
    ' para la primera fase de la crl
    '********************
    Function ClasificacionTipo16(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' The fallback returns before C1 is calculated.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'PROPIEDADES SEGUN EL TIPO
        CalcularCocienteGeneral(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por PJ DESC , 

        Try
            strWHere = "idCompe = " & Trim(strCompe.idCompe)

            ' C1 is filled by CalcularCocienteGeneral above and has to exist before this Select.
            ' It breaks ties on points ahead of goals scored. This ordering does not use GF_GC.
            strOrderby = "Puntos DESC , C1 DESC, GF DESC, idEquipo"
            ' Rows come back sorted by points, then C1, then goals scored, then idEquipo.
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iiPuesto As Integer
            iiPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iiPuesto
                iiPuesto = iiPuesto + 1
            Next

        Catch ex As Exception
            MensajeError = "ClasificacionTipo16, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function
    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS,PJ Y GF-GC y GF
    ' igual q 6 con mountain bike, minigolf y balonmano
    '********************
    Function ClasificacionTipo17(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'calcular numero de partidos jugados
        CalcularCocienteGeneral(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por Puntos, PJ, GF_GC, C1

        Try
            'PROPIEDADES SEGUN EL TIPO
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' PJ is ascending. At equal points, the team that has played fewer games ranks higher.
            ' Example: 12 points in 6 games beats 12 points in 7.
            strOrderby = "Puntos DESC , PJ, GF_GC DESC , C1 DESC , GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iiPuesto As Integer
            iiPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iiPuesto
                iiPuesto = iiPuesto + 1
            Next

            ' The gol-average adjustment is applied only in the second round. Before that,
            ' positions from this ordering stand.
            If CheckIfSegundaVuelta() Then
                ClasificacionGolAverage(szTabla, 0)
            End If
        Catch ex As Exception
            MensajeError = "ClasificacionTipo17, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function
    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PJ Y GF-GC
    ' SOLO TRAS PROLIGA espanola
    '********************
    Function ClasificacionTipo18(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow

        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            ' 1º ORDENACION
            '===================
            ' Ordenar por PG ,PJ, GF_GC
            '===================

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' Games won rank first, then fewer games played. Points do not take part in this
            ' ordering.
            strOrderby = "PG DESC, PJ, GF_GC DESC, GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iiPuesto As Integer
            iiPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iiPuesto
                iiPuesto = iiPuesto + 1
            Next

            ' Gol average is applied only in the second round, as in Tipo17.
            If CheckIfSegundaVuelta() Then
                ClasificacionGolAverage(szTabla, 0)
            End If
        Catch ex As Exception
            MensajeError = "ClasificacionTipo18, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR Partidos jugados GFGC 
    '**********************************************
    Function ClasificacionTipo19(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'PROPIEDADES SEGUN EL TIPO
        CalcularCocienteGeneral(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por PJ DESC , GF_GC
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' C1 comes after goal difference here, the reverse of Tipo16, where C1 precedes goals
            ' scored.
            strOrderby = "Puntos DESC ,GF_GC DESC , C1 DESC , GF DESC, idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer
            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            ' The gol-average step always runs here, but 0 is returned below regardless of its
            ' result.
            ClasificacionGolAverage(szTabla, 0)

            Return (0)

        Catch ex As Exception
            MensajeError = "ClasificacionTipo19, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION SIMILAR A LA 16 * CON GRUPOS DE UNO EN UNO 
    ' PERO TENIENDO EN CUENTA NUMERO DE CHICHARRAZOS
    ' EN GRUPOS DE EQUIPOS
    '********************
    Function ClasificacionTipo20(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' This is a per-group ordering by points, goal difference and goals scored.
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo20, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo20 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo20 = 0 Then ClasificacionTipo20 = iGolAverage
        Return (ClasificacionTipo20)

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS,PJ ,ENTRE PJ Y GF-GC y GF
    ' igual q 17 pero dividiendo por 2 la P/Partidos jugados del eq con menos PJ 
    '********************

    Function ClasificacionTipo21(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String

        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' The fallback returns before the volley correction and both quotient calculations.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'calcular numero de partidos jugados
        FactorCorrectorVolleySegunMarcador(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

        'CREAR COLUMNAS CALCULADAS
        '   calcular numero de partidos jugados
        CalcularCocienteGeneral(szTabla)
        '
        '   calcular in puntos ganados dividido partidos jugados
        CalcularCocientePuntosGanados_Totales(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por Puntos, PJ, GF_GC, C1

        Try

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' C2 comes from CalcularCocientePuntosGanados_Totales. That call runs after
            ' FactorCorrectorVolleySegunMarcador and CalcularCocienteGeneral, and this order is
            ' kept above. Wins rank right after points.
            strOrderby = "Puntos DESC, PG DESC ,C2 DESC , GF DESC,  idEquipo"
            Dim aRows() As DataRow
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iiPuesto As Integer
            iiPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iiPuesto
                iiPuesto = iiPuesto + 1
            Next
        Catch ex As Exception
            MensajeError = "ClasificacionTipo21, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION IGUAL A LA 19 SOLO Q
    ' PONEMOS L PUNTOS X DIFERENCIA DE GOLES                         ???
    '********************
    Function ClasificacionTipo22(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFaseReferencia As Integer
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)


        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' The fallback comes first here, so with no matchday played neither the goal-difference
        ' points nor the carried-over points are added.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'SUMAR PUNTOS DE DIFERENCIA DE GOLES
        SumarPuntosDiferenciaGoles()

        ' obtener los puntos de la FASE ANTERIOR AL INICIO DE LA JOR NUEVA
        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta

        iFaseReferencia = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
        ' When there is no previous phase, execution jumps past the carry-over straight to the
        ' derived columns.
        If iFaseReferencia = 0 Then GoTo continuar

        strWHere = "idCompe = " & Trim(strCompe.idCompe)
        strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
        ' Only rows of the current phase in this competition receive carried-over values.
        aRows = myTable.Select(strWHere)

        ' Each team gets the rivals it met in the previous phase within its own group, passed as
        ' the trimmed Grupo.
        For j = 0 To UBound(aRows)

            'obtener los rivales de la fase anterior
            strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFaseReferencia, Trim(aRows(j).Item("Grupo")), 1)

            'sumar los puntos y la diferencia a los guardados al cerrar la fase
            'Recorrer toda la tabla y hacer sumar puntos
            SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFaseReferencia, strRivales)
            ' This takes the same rivals list as SumarPuntosFaseAnterior, so points and the
            ' goal-difference part come from the same set of games.
            SumarPuntosDiferenciaGolesFaseAnterior(aRows(j).Item("idEquipo"), iFaseReferencia, strRivales)

        Next

' Both paths meet here, with or without carried-over points.
continuar:
        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Wins break ties on points before goal difference.
                strOrderby = "Puntos DESC, PG DESC, GF_GC DESC, GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo22, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo22 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================
        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo22 = 0 Then ClasificacionTipo22 = iGolAverage
        Return (ClasificacionTipo22)

    End Function


    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC Y GF,PG
    ' IGUAL Q LA 12
    '********************
    Function ClasificacionTipo23(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' This is a per-group ordering by points, goal difference and goals scored,
                ' followed by the gol-average step over the whole table.
                strOrderby = "Puntos DESC , GF_GC DESC, GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo23, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo23 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo23 = 0 Then ClasificacionTipo23 = iGolAverage
        Return (ClasificacionTipo23)
    End Function

    '********************
    ' FUNCION  similar a LA 16
    ' JUDO ULTIMAS FASES
    ' SIN GC
    ' CON PG
    '********************
    Function ClasificacionTipo24(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'AQUI SE HACE LA CLASIFICACION POR GRUPOS

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1

            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Goals scored precede goal difference in this ordering, and wins come right after
                ' points.
                strOrderby = "Puntos DESC , PG DESC, GF DESC, GF_GC DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo24, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo24 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Return (ClasificacionTipo24)

        '=========================================

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC , SIN GF
    '********************
    Function ClasificacionTipo25(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow

        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' The fallback returns before the volley correction runs.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'calcular puntos de C1, saca la media ponderada
        FactorCorrectorVolleySegunMarcador(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

        'PROPIEDADES SEGUN EL TIPO
        'calcular numero de partidos jugados
        CalcularCocienteGeneral(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' C1 is ascending here, so at equal points the lower C1 ranks higher. It is
                    ' filled by CalcularCocienteGeneral after the volley correction.
                    strOrderby = "Puntos DESC , C1, GF_GC DESC, GF DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1

                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo25, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo25 = 10000
                End Try

            Next

            '===================
            '  2º ORDENACION
            '===================

        Catch ex As Exception
            MensajeError = "ClasificacionTipo25, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS,PG-PP ,GF_GC Y GF, SIN GC
    '********************
    Function ClasificacionTipo26(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow

        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' The fallback returns before the penalty adjustment, so Puntos is left untouched.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'QUITAR PUNTOS SI TE GANAN POR PENALTYS
        SumarPuntosPorPerderProrrogaPenaltys(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            ' The penalty adjustment above has already changed Puntos when this runs.
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' Goal difference breaks ties on points before wins.
                    strOrderby = "Puntos DESC , GF_GC DESC, PG DESC, GF_GC DESC, GF DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1
                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo26, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo26 = 10000
                End Try

            Next

            '===================
            '  2º ORDENACION
            '===================

        Catch ex As Exception
            MensajeError = "ClasificacionTipo26, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC SIN GF ni oros
    ' ES L A 1 CON GC SI EMPATAN GC
    '********************
    Function ClasificacionTipo27(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            '===================
            ' 1º ORDENACION
            '===================
            ' Ordenar por PUNTOS , GF_GC ? ¿ GF ? * idEquipo
            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' This is the same ordering as Tipo1. The gol-average step follows, and its result is
            ' not passed back.
            strOrderby = "Puntos DESC, GF_GC DESC , GF DESC,  idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer
            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            '===================
            '  2º ORDENACION
            '===================
            ClasificacionGolAverage(szTabla, 0)
            Return (0)
        Catch ex As Exception
            MensajeError = "ClasificacionTipo27, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC Y GF, PG-PP
    ' sires
    ' NO PONE GF
    '********************
    Function ClasificacionTipo28(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")

            Next

            'AQUI SE HACE LA CLASIFICACION POR GRUPOS

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' Wins break ties on points, then goal difference and goals scored.
                    strOrderby = "Puntos DESC , PG DESC, GF_GC DESC, GF DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1
                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo28, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo28 = 10000
                End Try

            Next

            '===================
            '  2º ORDENACION
            '===================

        Catch ex As Exception
            MensajeError = "ClasificacionTipo28, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

        '=========================================

    End Function

    '********************
    ' FUNCION DE ORDENAR DE CRDL
    '********************
    Function ClasificacionTipo29(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        'cals ponderadas

        'QUITAR PUNTOS SI TE GANAN POR PENALTYS
        SumarPuntosPorPerderProrrogaPenaltys(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)
        'PONER PUNTOS SI GANAS POR PENALTYS
        RestarPuntosPorGanarProrrogaPenaltys(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        Try
            ' Both penalty adjustments have run on Puntos before these columns are derived and
            ' before the per-group sort.
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            'AQUI SE HACE LA CLASIFICACION POR GRUPOS

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' The per-group ordering by points, goal difference and goals scored uses the
                    ' penalty-adjusted points.
                    strOrderby = "Puntos DESC , GF_GC DESC, GF DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1

                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo29, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo29 = 10000
                End Try

            Next

            '===================
            '  2º ORDENACION
            '===================

        Catch ex As Exception
            MensajeError = "ClasificacionTipo29, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

        '=========================================

    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF_GC Y GF,
    ' apartir de PUNTOS PG y prorrogas y 
    ' LO MISMO QUE 2 PERO SEPARANDO PORGRUPOS
    '********************
    Function ClasificacionTipo30(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next


            '===================
            ' Ordenar por Puntos, GF_GC ,GF , idEquipo
            '===================

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' This ranks the whole competition at once, with no split by group. Wins break ties on
            ' points.
            strOrderby = "Puntos DESC, PG DESC, GF_GC DESC , GF DESC,  idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer
            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

        Catch ex As Exception
            MensajeError = "ClasificacionTipo27, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try
    End Function

    '********************
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS,gamp y gep
    ' AVATAR
    '********************
    Function ClasificacionTipo31(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        'cals ponderadas

        'calcular numero de partidos jugados
        CalcularCocienteGeneral(szTabla)

        'CREAR COLUMNAS CALCULADAS
        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' PJ is ascending: at equal points fewer games played ranks higher, and only
                    ' then goal difference.
                    strOrderby = "Puntos DESC , PJ, GF_GC DESC, GF DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1
                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo31, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo31 = 10000
                End Try

            Next

            '===================
            '  2º ORDENACION
            '===================

        Catch ex As Exception
            MensajeError = "ClasificacionTipo31, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' 20-8-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR gPF_gMC , sacando cocientes de gamp y gep
    ' y PG/PJ Y PUNTOS SALEN REPETIDOS
    ' LUEGO SEPARAR POR GRUPOS SE APLICA A ARETS
    ' SACANDO LOS EQ POR ORDEN ALFABETICO PUES NO SE
    ' COMO ORDENARLOS
    '********************
    Function ClasificacionTipo32(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        iResult = 0

        Try
            'PROPIEDADES SEGUN EL TIPO
            CalcularCocienteGeneral(szTabla)
            'ordena y calcula los puestos de las poules de 3
            CalcularCocientePuntos(szTabla)
            'CREAR COLUMNAS CALCULADAS
            For Each fila In myTable.Rows
                ' The two quotient calls above run before these columns and before the Select,
                ' which sorts on C2.
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            '===================
            '  1º ORDENACION
            '===================
            ' Ordenar por Puntos, GF_GC ,GF

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            ' C2 is ascending, so at equal points the lower C2 ranks higher.
            strOrderby = "Puntos DESC, C2, GF_GC DESC , GF DESC,  idEquipo"
            aRows = myTable.Select(strWHere, strOrderby)

            Dim iPuesto As Integer
            iPuesto = 1

            For i = 0 To UBound(aRows)
                aRows(i).Item("Puesto") = iPuesto
                iPuesto = iPuesto + 1
            Next

            '===================
            '  2º ORDENACION
            '===================
            ClasificacionGolAverage(szTabla, 0)

            Return (0)
        Catch ex As Exception
            MensajeError = "ClasificacionTipo32, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '****************************************************
    ' 27-8-2013
    ' TENIS
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PI , sacando GF*3 + GE
    '****************************************************
    Function ClasificacionTipo33(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        iResult = 0

        Try
            'PROPIEDADES SEGUN EL TIPO
            'calcula los juegos, para sacar el PI, lo hace en los equipos
            TenisGetJuegos(szTabla)

            'CREAR COLUMNAS CALCULADAS
            For Each fila In myTable.Rows
                ' TenisGetJuegos runs just before this, ahead of both derived columns.
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            ' GTF_GTC is the third criterion in the per-group ordering below. Example: GTF 30, GTC
            ' 22 gives 8.
            For Each fila In myTable.Rows
                fila("GTF_GTC") = fila("GTF") - fila("GTC")
            Next

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' Goals scored play no part. Ties on points go to GF_GC and then to GTF_GTC.
                    strOrderby = "Puntos DESC , GF_GC DESC, GTF_GTC DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1
                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo33, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo33 = 10000
                End Try
            Next
        Catch ex As Exception
            MensajeError = "ClasificacionTipo33, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try
    End Function


    '********************
    ' 4-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS y GF_GC Y GF
    ' desempatando PG y Puntos de las prorrogas y penaltys
    ' y si se siguen empatando GF-GC-GF
    ' Y LUEGO SEPARAR LOS GRUPOS
    '********************
    Function ClasificacionTipo34(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' Any nonzero phase code counts as true. GetFaseAnterior gives 0 when there is no previous
        ' phase, and then no points are carried over.
        If iFase Then
            Dim iJorFase As Short

            'sumar los puntos a los de la fase
            'Recorrer toda la tabla y hacer sumar puntos
            '
            'obtiene el numero de jornada de la fase borrada, el numero mas alto 
            iJorFase = GetJornadaMasAlta(iFase)

            ' The highest matchday of the previous phase was fetched just above. It bounds the
            ' extra-time and penalty adjustments applied after the loop.
            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 3)
                ' Carried-over points are added team by team first. Only after the whole loop are
                ' the extra-time and penalty adjustments applied to the previous phase, over
                ' matchdays 0 to iJorFase, the highest matchday found for that phase. Moving those
                ' adjustments into the loop would apply them once per team.
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next

            'quitar puntos x prorrogas
            RestarPuntosPorGanarProrrogaPenaltys(szTabla, iFase, 0, iJorFase)
            'quitar puntos x perder prorrogas
            SumarPuntosPorPerderProrrogaPenaltys(szTabla, iFase, 0, iJorFase)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        If strClf.iJorFin = 0 Then
            ' The carry-over and the extra-time and penalty adjustments above run even when this
            ' fallback is taken, so Puntos already holds the adjusted points when the method
            ' returns.
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '---------------------------------------
        'CREAR COLUMNAS CALCULADAS
        '---------------------------------------
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'CrearColumnaDif PG-PP
        Try
            'sumar puntos si hubiese
            myTable.Columns.Add("PG_PP", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        ' PG_PP is refilled on every run, so its values always come from the current PG and PP. As
        ' in Tipo40, a failed Add on an existing column is swallowed just above.
        For Each fila In myTable.Rows
            fila("PG_PP") = fila("PG") - fila("PP")
        Next

        '===================
        '  1ºOrdenar por 
        'Puntos  , PG-PP DESC ,GF_GC DESC, GF DESC,  idEquipo"
        '===================

        'id de las COLUMNAS calculadas para calcular puestos en Gol_average
        'calculo base
        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Wins minus losses breaks ties on points, then wins alone, then goal difference
                ' and goals scored.
                strOrderby = "Puntos DESC , PG_PP DESC, PG DESC, GF_GC DESC, GF DESC,  idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo34, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo34 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo34 = 0 Then ClasificacionTipo34 = iGolAverage
        Return (ClasificacionTipo34)

    End Function


    '********************
    ' 4-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS y PJ! y GF_GC Y GF
    ' QUE SIGUE  CRITERIO DE FED DE TENIS
    ' IGUAL q LA 20 PERO CLASIFICANDO POR PJ Y NO PJ*2
    '********************
    Function ClasificacionTipo35(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        '===================
        '  1º ORDENACION
        '===================

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1

            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' PJ is ascending: at equal points, fewer games played ranks higher.
                strOrderby = "Puntos DESC , PJ, GF_GC DESC , GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iPuesto As Integer
                iPuesto = 1
                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo35, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo35 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================
        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo35 = 0 Then ClasificacionTipo35 = iGolAverage
        Return (ClasificacionTipo35)

    End Function

    '********************
    ' 4-9-2013
    'funcio nueva
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR GF-GC y CON DESEMPATE PUNTOS GF-GC y GF
    ' desempatando PG y Puntos de las prorrogas y penaltys
    ' para botones
    ' IGUAL q LA 8 CON DESEMPATE POR PRORROGAS Y PENALTYS
    ' SUMAR PUNTO AL GANADOR Y PERDEDOR POR CADA PARTIDO JUGADO
    ' VOLLEY PLAYA EN FASE PREVIA A LA CLASIF DE VOLLEY PLAYA
    '********************
    Function ClasificacionTipo36(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'calcular numero de partidos jugados
        CalcularCocienteGeneral(szTabla)
        'CREAR COLUMNAS CALCULADAS sin prorroga
        'crea columnas sin prolongar ni enfrentamientos
        AnadeColPuntosFavorEnContraSinContarProrroga(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por Puntos, GF, GC

        For Each fila In myTable.Rows
            ' These columns are derived after both the quotient and the extra-time columns have
            ' been added.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' GC is ascending as the last criterion before idEquipo, so fewer goals conceded
                ' ranks higher.
                strOrderby = "Puntos DESC , C1 DESC, GF_GC DESC, GF DESC, GC ASC,  idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iPuesto As Integer
                iPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo36, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo36 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo36 = 0 Then ClasificacionTipo36 = iGolAverage
        Return (ClasificacionTipo36)

    End Function
    '********************
    ' 11-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS KODOKAN 
    ' ENTRA X JUGADOR, HOMBRE O MUJER, PARA GENEREALIZARLO 
    ' CRL HOMRE Y MUJER
    ' POR GP, PJ GF y GC DIFERENCIA DE GOLES
    ' MONTAÑA BIKE A 1 SET Y UN PIPC ENTRPRUSH HOMBRE Y MUJER
    ' IGULA QUE LA 40 PERO SALEN TOTOS Y SE FIJA EN EL GP
    '********************
    Function ClasificacionTipo37(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iJorFase As Short
        Dim iResult As Integer
        Dim iRes As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0


        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' The carry-over runs before the no-matchday check below, with an empty group name and 3
        ' as the last argument.
        If iFase Then

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, "", 3)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next
        End If

        ' Puntos already includes the carried-over points when this returns alphabetically.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            ' GF_GC is derived only after the fallback, so it is left untouched when no matchday
            ' has been played.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        iRes = 0

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1

            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                strOrderby = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                iPuesto = 1
                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next

            Catch ex As Exception
                MensajeError = "ClasificacionTipo37, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo37 = 10000
            End Try

        Next

        Return (ClasificacionTipo37)

    End Function

    '********************
    ' 12-9-2013
    ' FUNCION DE ORDENAR
    ' LOS GRUPOS POR PUNTOS¿ Y GF_GC Y GF
    ' pero los puntos y puntos f en contra hay q pasar
    ' de euros a %victorias
    '********************
    Function ClasificacionTipo38(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If


        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por Puntos y GF , GF_GC

        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next


            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y
            'meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1
                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' This is a per-group ordering by points, goal difference and goals scored,
                    ' with no gol-average step.
                    strOrderby = "Puntos DESC , GF_GC DESC, GF DESC,  idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1
                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next
                Catch ex As Exception
                    MensajeError = "ClasificacionTipo38, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo38 = 10000
                End Try

            Next

        Catch ex As Exception
            MensajeError = "ClasificacionTipo38, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    '
    '
    'en truco hay otro criterio de 
    ' P1 sumas las de P3 y P5
    '********************
    Function ClasificacionTipo39(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)


        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'calcuar numero de partidos jugados
        CalcularCocienteGeneral(szTabla)

        '===================
        '  1º ORDENACION
        '===================
        ' Ordenar por PG PJ GF_GC C1d GF

        Try
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y
            'meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1
                Try
                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' PJ is ascending after points, then goal difference, C1 and goals scored.
                    strOrderby = "Puntos DESC , PJ, GF_GC DESC , C1 DESC , GF DESC, idEquipo"
                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1
                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next

                    ' This sits inside the group loop, so in the second round the gol-average step
                    ' runs once per group over the whole table, and a failure in it is caught as
                    ' that group's error.
                    If CheckIfSegundaVuelta() Then
                        ClasificacionGolAverage(szTabla, 0)
                    End If

                Catch ex As Exception
                    MensajeError = "ClasificacionTipo37, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo39 = 10000
                End Try

            Next
        Catch ex As Exception
            MensajeError = "ClasificacionTipo39, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

    '********************
    ' 20-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS IGUAL q 7 PERO NO PASA DE GRUPO
    ' AL SIGUIENTE
    '********************
    Function ClasificacionTipo40(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iJorFase As Short
        Dim iFase As Short
        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        'sumar los puntos a los de la fase
        'Recorrer toda la tabla y hacer sumar puntos
        If iFase Then

            ' Only rows of the current phase receive carried-over points.
            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                ' The string is cleared on each pass, so a team never sees the previous team's
                ' rivals.
                strRivales = ""
                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 3)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next
        Else
            '2ª ID
            For Each fila In myTable.Rows
                ' Points are scaled by 100 only when there is no previous phase. With a previous
                ' phase, the carried-over points are added above without this scaling. The loop
                ' touches every row of the table, not only rows of strCompe.idCompe. Example: 7
                ' points become 700, and the per-game step below turns that into 700 * 1000 \ PJ.
                fila("Puntos") = fila("Puntos") * 100
            Next
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        If strClf.iJorFin = 0 And iFase = 0 Then
            ' The alphabetical fallback applies only when no matchday has been played and there is
            ' no previous phase. When points were carried over, they are ranked even before the
            ' first matchday. And evaluates both sides, which makes no difference here because
            ' both are plain comparisons.
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '---------------------------------------
        'CREAR COLUMNAS CALCULADAS
        '---------------------------------------
        For Each fila In myTable.Rows
            ' From here on the method ranks, whether the points came from this phase alone or
            ' include a previous phase.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'CrearColumnaDif PG-PP
        Try
            'sumar puntos si hubiese
            myTable.Columns.Add("PG_PP", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        ' The Add just above throws when PG_PP already exists from an earlier run on this table.
        ' The empty Catch lets the existing column be reused, and every row is recomputed here
        ' anyway. Example: PG 5, PP 2 gives PG_PP 3.
        For Each fila In myTable.Rows
            fila("PG_PP") = fila("PG") - fila("PP")
        Next

        'creartabla puntos/pjugados primero para esta categoria
        Try
            'sumar puntos si hubiese
            myTable.Columns.Add("PUNdivPJ", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        ' PUNdivPJ is added the same way as PG_PP. If the column is already there, the swallowed
        ' exception leaves it in place and the loop refills it.
        For Each fila In myTable.Rows
            If fila("PJ") > 0 Then
                ' Integer division drops the remainder. Example: Puntos 700 (7 points already
                ' scaled by 100) over PJ 3 gives 700000 \ 3 = 233333. Puntos is then overwritten
                ' with this ratio, so from here on anything that reads Puntos sees points per game
                ' rather than points. Neither the scaling nor this overwrite is idempotent:
                ' running the method twice over the same table compounds them.
                fila("PUNdivPJ") = (fila("Puntos") * 1000) \ fila("PJ")
                fila("Puntos") = fila("PUNdivPJ")
            Else
                ' A team with no games played gets 0 instead of a division by zero. It therefore
                ' ranks below every team with a positive ratio in its group.
                fila("PUNdivPJ") = 0
                fila("Puntos") = fila("PUNdivPJ")
            End If
        Next

        '===================
        '  1ºOrdenar por 
        'PUNdivPJ X 1000, Puntos DESC , GF_GC DESC , GF DESC,  idEquipo"
        '===================

        'id de las COLUMNAS calculadas para calcular puestos en Gol_average
        'calculo base
        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' By this point Puntos holds the per-game ratio written above. This ordering is
                ' therefore by points per game first, then goal difference and goals scored.
                strOrderby = "Puntos DESC, GF_GC DESC, GF DESC,  idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo40, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo40 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo40 = 0 Then ClasificacionTipo40 = iGolAverage
        Return (ClasificacionTipo40)
    End Function

    '********************
    ' 20-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS IGUAL q LA 16 con puntos por marcador pero se 
    ' clasifican pasan los 2 mejores de cada grupo
    ' EN TODos LOS SKPAPINUTI
    ' PUNTOS x marcador
    ' Y SOLO ESTA LA FASE ANTERIOR???????
    '********************
    Function ClasificacionTipo41(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' sumar los puntos de las FASE/ idEQ / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' Carried-over points and goal difference are added only when a previous phase exists.
        If iFase Then

            Dim aRows() As DataRow

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 1)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)
                ' This uses the same rivals list as the points carry-over on the line above.
                SumarPuntosDiferenciaGolesFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next

        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS
        For Each fila In myTable.Rows
            ' GF_GC is filled before SumarPuntosDiferenciaGoles runs.
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        ' This runs after the carry-over and before the per-group ordering. This method has no
        ' alphabetical fallback, so it ranks even with no matchday played.
        SumarPuntosDiferenciaGoles()

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Puntos here already holds the carried-over points and the goal-difference
                ' points.
                strOrderby = "Puntos DESC , GF_GC DESC, GF DESC, idEquipo"
                Dim aRows() As DataRow
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo13, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo41 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo41 = 0 Then ClasificacionTipo41 = iGolAverage

        Return (ClasificacionTipo41)

    End Function

    '********************
    ' 21-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR P1 =PG+PE
    ' avanzan los que tienen menos partidos jugados
    ' metre recorrido por la lista q leo por P1 buscando los que quedan entre los guales
    ' y veo si todos han jugados la misma cantidad bla bla bla
    '********************
    Function ClasificacionTipo42(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iJorFase As Short
        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0


        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        ' The carry-over uses an empty group name and 3 as the last argument. It runs before the
        ' no-matchday check.
        If iFase Then

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, "", 3)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        If strClf.iJorFin = 0 Then
            ' The carry-over above has already added the previous phase's points to Puntos by the
            ' time this fallback returns. The alphabetical order then ignores those points.
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '---------------------------------------
        'CREAR COLUMNAS CALCULADAS
        '---------------------------------------
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'creartabla puntos/pjugados primero para esta categoria
        Try
            'sumar puntos si hubiese
            myTable.Columns.Add("PUNdivPJ", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        For Each fila In myTable.Rows
            If fila("PJ") > 0 Then
                ' Unlike Tipo40, Puntos keeps the raw points here and the ratio lives only in
                ' PUNdivPJ. That lets the sort below use the ratio first and the raw points as the
                ' tie-break. Example: 8 points in 3 games gives 2666 and 9 points in 4 games gives
                ' 2250, so the team with fewer points ranks first.
                fila("PUNdivPJ") = (fila("Puntos") * 1000) \ fila("PJ")
            Else
                ' No games played gives a ratio of 0 and avoids dividing by zero. Such a team
                ' sorts to the bottom unless every team in its group has also played none.
                fila("PUNdivPJ") = 0
            End If
        Next

        '===================
        '  1ºOrdenar por 
        'PUNdivPJ X 1000, Puntos DESC , GF_GC DESC , GF DESC,  idEquipo"
        '===================

        'id de las COLUMNAS calculadas para calcular puestos en Gol_average
        'calculo base
        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' At equal PUNdivPJ, which is common because of the truncating division, the raw
                ' Puntos decides before goal difference.
                strOrderby = "PUNdivPJ DESC , Puntos DESC, GF_GC DESC , GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo42, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo42 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Return (ClasificacionTipo42)

    End Function

    '********************
    ' 4-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PRIMERO PUNTOS¿ Y P1 =PG + PE
    ' LOS EQUIPOS IGUAL q LA 40 PERO HACE DOBLE ORDENACION
    ' AVANZAN LOS QUE TIENEN MENOR PJ (PJ/2)
    '********************
    Function ClasificacionTipo43(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iruleta As Integer
        Dim iJorFase As Short
        Dim iFase As Short
        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0


        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        'sumar los puntos a los de la fase
        'Recorrer toda la tabla y hacer sumar puntos
        If iFase Then

            ' Only rows of the current phase receive carried-over points. Without a previous phase
            ' the ×100 branch runs instead.
            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            For j = 0 To UBound(aRows)

                strRivales = ""
                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 3)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)

            Next
        Else
            '2ª ID
            For Each fila In myTable.Rows
                ' This has the same scaling as Tipo40: points times 100, only when there is no
                ' previous phase, and across every row of the table.
                fila("Puntos") = fila("Puntos") * 100
            Next
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        '  1º ORDENACION
        '---------------
        ' Ordenar por //Puntos , P1 // GF_GC DESC , PJ/2 // GF DESC, idEquipo"

        '  2º ORDENACION
        '===================
        ' Ordenar por Puntos, GF_GC ,GF

        If strClf.iJorFin = 0 And iFase = 0 Then
            ' As in Tipo40, both conditions must hold for the alphabetical fallback. With a
            ' previous phase, the carried-over points are ranked even at matchday 0.
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '---------------------------------------
        'CREAR COLUMNAS CALCULADAS
        '---------------------------------------
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'CrearColumnaDif PG-PP
        Try
            'sumar puntos si hubiese
            myTable.Columns.Add("PG_PP", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        For Each fila In myTable.Rows
            fila("PG_PP") = fila("PG") - fila("PP")
        Next

        'creartabla puntos/pjugados primero para esta categoria
        Try
            'sumar puntos si hubiese
            myTable.Columns.Add("PUNdivPJ", Type.GetType("System.Int32"))
        Catch ex As Exception
        End Try

        ' This reuses or creates PUNdivPJ the same way as the PG_PP column above. A failed Add on
        ' an existing column is swallowed and the values are rewritten here.
        For Each fila In myTable.Rows
            If fila("PJ") > 0 Then
                ' This method keeps the scaled points in Puntos and the per-game value in
                ' PUNdivPJ. Example: 7 points become 700, and with PJ 3 PUNdivPJ is 233333. Teams
                ' level on PUNdivPJ are then separated by the scaled Puntos.
                fila("PUNdivPJ") = (fila("Puntos") * 1000) \ fila("PJ")
            Else
                fila("PUNdivPJ") = 0
            End If
        Next

        '===================
        '  1ºOrdenar por 
        'PUNdivPJ X 1000, Puntos DESC , GF_GC DESC , GF DESC,  idEquipo"
        '===================

        'id de las COLUMNAS calculadas para calcular puestos en Gol_average
        'calculo base
        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' PUNdivPJ leads the ordering, then the scaled Puntos, then goal difference and
                ' goals scored.
                strOrderby = "PUNdivPJ DESC, Puntos DESC, GF_GC DESC, GF DESC,  idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo43, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo43 = 10000
            End Try

        Next

        '===================
        '  2º ORDENACION
        '===================

        Dim iGolAverage As Integer = ClasificacionGolAverage(szTabla, 0)
        If ClasificacionTipo43 = 0 Then ClasificacionTipo43 = iGolAverage
        Return (ClasificacionTipo43)

    End Function

    '********************
    ' 26-9-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS IGUAL q LA 40 PERO CLASIFICA TRAS FASES INICIALES
    '********************
    Function ClasificacionTipo44(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' The fallback returns before GF_GC is derived.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        '  1º ORDENACION
        '---------------
        ' Ordenar por PG DESC, PJ, GF_GC DESC, GF DESC,  idEquipo"

        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Wins rank first, then fewer games played, then goal difference and goals scored.
                ' Points are not used.
                strOrderby = "PG DESC, PJ, GF_GC DESC, GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo44, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo44 = 10000
            End Try

        Next

        '  2º ORDENACION
        '===================
        If CheckIfSegundaVuelta() Then
            ' The gol-average step runs only in the second round. Nothing is returned explicitly
            ' afterwards.
            ClasificacionGolAverage(szTabla, 0)
        End If

    End Function

    '********************
    ' 27-2013
    ' IGUAL A LA 40 PERO CON CAMBIOS EN EL SEGUNDO CRITERIO
    ' PARA ENCONTRAR PRIMERO LOS EQ CON MENOR NUMERO DE PARTIDOS JUGADOS
    'SE CLASIFICAN LOS 
    '********************
    Function ClasificacionTipo45(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iJorFase As Integer
        Dim iResult As Integer

        Dim iFase As Short
        Dim i, j, k As Integer
        Dim strWHere As String
        Dim strRivales As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        Dim iPuesto As Integer
        'QUE PASA SI LA FASE ANTERIOR ERA IGUAL A ESTA
        'SI ERA IGUAL PASO AL SIGUIENTE

        iResult = 0

        ' sumar los puntos de las fase/eq / rivales que haya en la fase anterior
        ' y los que haya en esta
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)

        'sumar los puntos a los de la fase
        'Recorrer toda la tabla y hacer sumar puntos
        Dim sEquipos As String
        Dim sGrupoAux As String
        ' Carried-over points are summed per group here, not team by team in table order.
        If iFase Then

            strWHere = "idCompe = " & Trim(strCompe.idCompe)
            strWHere = strWHere & " AND CodFase = " & Trim(strClf.iCodFase)
            strOrderby = "Grupo"""
            ' The grouping loop below treats each run of consecutive rows with the same Grupo as
            ' one group. It therefore depends on rows of one group arriving together, and this
            ' Select is called with no sort expression.
            aRows = myTable.Select(strWHere)

            ' sEquipos collects the ids of the current group and sGrupoAux remembers its name.
            ' Both start empty, so the first group change has nothing to flush.
            sEquipos = ""
            sGrupoAux = ""
            For j = 0 To UBound(aRows)

                'busacr los que tienen menos pjugados en la fase anterior para el Gurpo
                If sGrupoAux <> aRows(j).Item("Grupo") Then
                    ' When Grupo changes, the previous group's list is complete and is processed
                    ' before the new group starts collecting. On the very first row sGrupoAux is
                    ' still empty and processing is skipped.
                    If sGrupoAux <> "" Then
                        ' This is called once per group with the whole comma-separated list, so
                        ' the returned count applies to every team of that group.
                        iJorFase = AdivinarMenorNumeroDePartidosJugadorPorUnEquipoDelGrupoEnFaseAnterior(strCompe.idCompe, iFase, sEquipos)
                        Dim aEquipos() As String
                        aEquipos = Split(sEquipos, ",")
                        For k = 0 To UBound(aEquipos)
                            ' Example: iJorFase 5 gives 5 \ 2 + 1 = 3, iJorFase 6 gives 4, and
                            ' iJorFase 0 gives 1. Every team in the group receives the same value.
                            strRivales = GetRivalesDeUnaFaseUsandoClasificacion(strCompe.idCompe, aEquipos(k), iFase, iJorFase \ 2 + 1)
                            'sumar los puntos a los de la fase
                            'Recorrer toda la tabla y hacer sumar puntos
                            SumarPuntosFaseAnterior(aEquipos(k), iFase, strRivales)
                        Next
                    End If

                    ' Grupo is compared here exactly as stored, without Trim. The per-group filter
                    ' further down compares the trimmed name.
                    sGrupoAux = aRows(j).Item("Grupo")
                    sEquipos = ""
                End If

                ' The list has the form "12,15,20" and each id is trimmed before it is added.
                ' Split on "," below relies on this exact separator.
                If sEquipos = "" Then
                    sEquipos = Trim(aRows(j).Item("idEquipo"))
                Else
                    sEquipos = sEquipos & "," & Trim(aRows(j).Item("idEquipo"))
                End If
            Next

            'falta el ultimo grupo
            If sGrupoAux <> "" Then
                ' The last group is never followed by a change of Grupo, so it is flushed here.
                ' When the phase has no rows, sGrupoAux is still empty and nothing runs.
                iJorFase = AdivinarMenorNumeroDePartidosJugadorPorUnEquipoDelGrupoEnFaseAnterior(strCompe.idCompe, iFase, sEquipos)
                Dim aEquipos() As String
                aEquipos = Split(sEquipos, ",")
                For k = 0 To UBound(aEquipos)
                    ' This uses the same halving rule as inside the loop: iJorFase \ 2 + 1.
                    strRivales = GetRivalesDeUnaFaseUsandoClasificacion(strCompe.idCompe, aEquipos(k), iFase, iJorFase \ 2 + 1)
                    'sumar los puntos a los de la fase
                    'Recorrer toda la tabla y hacer sumar puntos
                    SumarPuntosFaseAnterior(aEquipos(k), iFase, strRivales)
                Next
            End If
        End If

        '===================
        '  1º ORDENACION
        '===================
        'PROPIEDADES SEGUN EL TIPO
        'CREAR COLUMNAS CALCULADAS

        '  1º ORDENACION
        '---------------
        ' Ordenar por Puntos , GF DESC, idEquipo"

        CalcularCocienteGeneral(szTabla)

        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Points decide first and only goals scored breaks ties before idEquipo.
                strOrderby = "Puntos DESC , GF DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iiPuesto As Integer
                iiPuesto = 1

                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iiPuesto
                    iiPuesto = iiPuesto + 1
                Next
            Catch ex As Exception
                MensajeError = "ClasificacionTipo37, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo45 = 10000
            End Try

        Next

        Dim iGolAverage As Integer = ClasificacionGolAverageSelecciones(szTabla, 0)
        If ClasificacionTipo45 = 0 Then ClasificacionTipo45 = iGolAverage

        Return (ClasificacionTipo45)

    End Function

    '********************
    ' 1 - 10-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS
    ' PUNTOS = PG*3 + PE + PP*0.5
    ' APARTIR DE LOS PUNTOS, LUEGO METERLE LOS GEROS
    ' Y SI HAY EMPATADOS TIRAR LOS GEROS? NO
    ' PG 2
    '********************
    Function ClasificacionTipo46(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer

        Dim i, j As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        Dim iRes As Integer
        iRes = 0
        Dim HayIdaYVuelta As Boolean
        ' This is read once at the start. It decides whether the gol-average step runs at the end.
        HayIdaYVuelta = CheckIfHayIdaYVuelta(strCompe.idCompe, strClf.iCodFase)

        '---------------
        ' Ordenar por Puntos, GF_GC,GF vuelta , idEquipo
        'sumar puntos si hubiese
        SumarPuntosDiferenciaGoles()

        Dim iFase As Integer

        ' The previous phase is looked up after SumarPuntosDiferenciaGoles has already changed
        ' Puntos.
        iFase = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
        'CREAR COLUMNAS CALCULADAS
        '===================
        'AQUI SE CALCULAN LOS PUNTOS QUE SE TRAEN DE LA FASE ANTERIOR
        '===================
        CalcularCocienteGeneral(szTabla)

        ' Points and goal difference are carried over only when a previous phase exists.
        If iFase <> 0 Then

            strWHere = "idCompe = " & Trim(strCompe.idCompe) & " AND CodFase = " & Trim(strClf.iCodFase)
            aRows = myTable.Select(strWHere)

            Dim strRivales As String

            For j = 0 To UBound(aRows)

                'UPdate de cada puntosFaseAnterior


                'obtener los rivales de la fase anterior
                strRivales = GetRivalesDeUnaFase(strCompe.idCompe, aRows(j).Item("idEquipo"), iFase, Trim(aRows(j).Item("Grupo")), 3)

                'sumar los puntos a los de la fase
                'Recorrer toda la tabla y hacer sumar puntos
                SumarPuntosFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)
                ' This uses the same rivals list as the points carry-over on the line above.
                SumarPuntosDiferenciaGolesFaseAnterior(aRows(j).Item("idEquipo"), iFase, strRivales)
            Next
        End If

        ' GF_GC is derived after the carry-over, from GF and GC only.
        For Each fila In myTable.Rows
            fila("GF_GC") = fila("GF") - fila("GC")
        Next

        'calcular numero de grupos
        Dim szGrupos As IEnumerable(Of String) =
            From Row As DataRow In myTable.AsEnumerable()
            Select Row.Field(Of String)("Grupo") Distinct

        'leerlos y ordenarlos y obtener clasificacion de cada uno y
        'meter la clasificacion en el puesto
        For j = 0 To szGrupos.Count - 1
            Try
                strWHere = "idCompe = " & Trim(strCompe.idCompe)
                strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                ' Wins and goal difference break ties on points before C1, which is filled by
                ' CalcularCocienteGeneral above.
                strOrderby = "Puntos DESC, PG DESC, GF_GC DESC, C1 DESC, idEquipo"
                aRows = myTable.Select(strWHere, strOrderby)

                Dim iPuesto As Integer
                iPuesto = 1
                For k = 0 To UBound(aRows)
                    aRows(k).Item("Puesto") = iPuesto
                    iPuesto = iPuesto + 1
                Next

            Catch ex As Exception
                MensajeError = "ClasificacionTipo46, " & ex.ToString
                WriteLog(ex.ToString)
                ClasificacionTipo46 = 10000
            End Try

        Next

        ' Gol average runs only for phases played home and away. Otherwise iRes stays 0.
        If HayIdaYVuelta Then
            iRes = ClasificacionGolAverage(szTabla, 0)
        End If
        If ClasificacionTipo46 = 0 Then ClasificacionTipo46 = iRes

        Return (ClasificacionTipo46)

    End Function

    '********************
    ' 1 - 10-2013
    ' FUNCION DE ORDENAR
    ' LOS EQUIPOS POR PUNTOS + prorrogas
    ' PUNTOS los que hay y se suman los de prorroga
    ' APARTIR DE LOS PUNTOS, LUEGO METERLE LOS GEROS
    ' Y SI HAY EMPATADOS TIRAR LOS GEROS? NO
    ' IGUAL 2 pero se calcula 2º algav el mismo tras la 2ª vuelta
    ' MISMOS PUNTOS QUE NADAL
    '********************
    Function ClasificacionTipo47(ByVal szTabla As String) As Integer
        Dim fila As DataRow

        Dim iResult As Integer
        Dim i As Integer
        Dim strWHere As String
        Dim strOrderby As String
        Dim aRows() As DataRow


        Dim myTable As DataTable = DsClasificacion.Tables(szTabla)

        iResult = 0

        ' The fallback returns before GF_GC is derived.
        If strClf.iJorFin = 0 Then
            OrdenarPorOrdenAlfabetico(szTabla)
            Return (0)
        End If

        'Mis propios puntos 3
        'CREAR COLUMNAS CALCULADAS

        '---------------
        ' Ordenar por Puntos, GF_GC,GF vuelta , idEquipo

        Try

            ' These columns are derived inside the outer Try, so a failure here returns 10000.
            For Each fila In myTable.Rows
                fila("GF_GC") = fila("GF") - fila("GC")
            Next

            'calcular numero de grupos
            Dim szGrupos As IEnumerable(Of String) =
                From Row As DataRow In myTable.AsEnumerable()
                Select Row.Field(Of String)("Grupo") Distinct

            'leerlos y ordenarlos y obtener clasificacion de cada uno y  meter la clasificacion en el puesto
            For j = 0 To szGrupos.Count - 1

                Try

                    strWHere = "idCompe = " & Trim(strCompe.idCompe)
                    strWHere = strWHere & " AND Grupo ='" & Trim(szGrupos(j)) & "'"
                    ' This is a per-group ordering by points, goal difference and goals scored.
                    ' The gol-average step then runs over the whole table.
                    strOrderby = "Puntos DESC, GF_GC DESC , GF DESC,  idEquipo"

                    aRows = myTable.Select(strWHere, strOrderby)

                    Dim iPuesto As Integer
                    iPuesto = 1

                    For k = 0 To UBound(aRows)
                        aRows(k).Item("Puesto") = iPuesto
                        iPuesto = iPuesto + 1
                    Next

                Catch ex As Exception
                    MensajeError = "ClasificacionTipo47, " & ex.ToString
                    WriteLog(ex.ToString)
                    ClasificacionTipo47 = 10000
                End Try

            Next

            'calcular Gol average en segunda vuelta
            'sin ida y vuelta
            ClasificacionGolAverage(szTabla, 0)

        Catch ex As Exception
            MensajeError = "ClasificacionTipo47, " & ex.ToString
            WriteLog(ex.ToString)
            Return (10000)
        End Try

    End Function

End Module

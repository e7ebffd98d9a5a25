' Adjusts the in-memory classification tables of DsClasificacion using match data read from
' Calendario and Clasificacion through the shared odbcMySQL connection. Most routines select the
' rows of the current competition (strCompe.idCompe) and change columns such as Puntos, GF, GC,
' C2, C3 and Puesto in place, taking the phase, matchday range and point values from strClf and
' Datos_Param. Query failures are written with WriteLog; functions report them by returning 0, -1
' or -10000, and rows already processed keep their changes. Rival lists of comma-separated ids,
' for example from GetRivalesDeTabla, are turned into parameter markers by MarcasParametros and
' then bound in the same order by AnadirParametros.
Imports System.Data.Odbc

Module Mdl_Calculos2
  
  Public Sub SumarPuntosDiferenciaGoles()
  
    Dim szSql As String
    Dim oRowsTmp() As DataRow
    Dim TablaTMP As DataTable
    Dim Tabla As DataTable
    Dim TablaCal As DataTable
    Dim iC As Integer
    Dim iW As Integer
    Dim wRow As DataRow
    Dim sRivales As String
    Dim oDataAdapter As OdbcDataAdapter
    
  
    ' Always works on ClasificacionTmp, not on a table chosen by the caller, and only on the rows
    ' of the current competition.
    TablaTMP = DsClasificacion.Tables("ClasificacionTmp")
    
    
    szSql = "idCompe = " & Trim(strCompe.idCompe)
    oRowsTmp = TablaTMP.Select(szSql)
      
    'recorremos filas de la tabla temporal (CASI TODOS LOS EQUIPOS)
    For iC = 0 To UBound(oRowsTmp)
      
      ' Two halves: nonzero home bonuses where the team hosted and nonzero away bonuses where it
      ' visited, in the phase held by strClf, over all matchdays. UNION ALL keeps equal values
      ' from different matches, so a bonus of 1 earned twice adds 2.
      szSql = "SELECT  BonusL as Res FROM Calendario" 
      szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
      szSql = szSql & " AND codFase = " & Trim(strClf.iCodFase)
      szSql = szSql & " AND idLoc = " & Trim(oRowsTmp(iC).Item("idEquipo"))
      szSql = szSql & " AND BonusL <> 0"
      szSql = szSql & " UNION ALL"
      szSql = szSql & " SELECT BonusV as Res FROM Calendario"
      szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
      szSql = szSql & " AND codFase = " & Trim(strClf.iCodFase)
      szSql = szSql & " AND idVis = " & Trim(oRowsTmp(iC).Item("idEquipo"))
      szSql = szSql & " AND BonusV <> 0"
      oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
      TablaCal = New DataTable
      
      Try
        ' On a failed query the error is logged and the whole loop stops; teams already processed
        ' keep their added bonuses and the rest keep their original Puntos.
        oDataAdapter.Fill(TablaCal)
        oDataAdapter.Dispose()
      Catch ex As Exception
        WriteLog(ex.ToString())
        Exit For
      End Try
      
      ' Each returned Res is added to the team's Puntos; a team with no bonuses gets an empty
      ' result and its row is left unchanged.
      oDataAdapter = Nothing
               
      'recorremos los rivales obtenidos de la tabla temporal
      For iW = 0 To TablaCal.Rows.Count - 1
      
        'Sumamos en la 3ª Columna el Bonus obtenido de todos los equipos rivales
        oRowsTmp(iC).Item("Puntos") = oRowsTmp(iC).Item("Puntos") + TablaCal.Rows(iW).Item("Res")
             
      Next
      
      TablaCal = Nothing
          
    Next
    
  End Sub

  ''' <summary>
  ''' Changes Puntos in place on the rows of the competition in szTabla according to 3-2 set scores.
  ''' The phase and matchday range come from strClf, not from iCodFase, iJorInicial or iJorFinal.
  ''' Returns 0 normally and -10000 when an exception reaches the outer handler; a failed query is
  ''' logged and returns 0 early, possibly after some teams were already changed.
  ''' </summary>
  Public Function FactorCorrectorVolleySegunMarcador(ByVal szTabla As String, ByVal iCodFase As Int16, _
                                       ByVal iJorInicial As Int16, ByVal iJorFinal As Int16) As Integer
    ' Multi aceptado
    ' ---------------------------
    Dim iC As Integer
    Dim Tabla As DataTable
    Dim oDataAdapter As OdbcDataAdapter
    Dim oRows() As DataRow
    Dim szSql As String
    Dim TablaCal As DataTable
    Dim iW As Integer
    
    
    'Obtenemos la tabla
    'Si es para calcular multi deberemos usar la tabla: DsClasificacion!Tot0
    Tabla = DsClasificacion.Tables(szTabla)
    FactorCorrectorVolleySegunMarcador = 0
    
    Try
    
      '---------------------------
      
      szSql = "idCompe = " & Trim(strCompe.idCompe)
      oRows = Tabla.Select(szSql)

      'Recorremos todos los equipos
      For iC = 0 To UBound(oRows)
        
        ' Each of the four SELECTs is an aggregate without GROUP BY, so each yields one row,
        ' tagged in LV, with NPJ as the match count. PL: team at home lost 2-3; PV: team away
        ' while the host won 3-2; GL: team at home won 3-2; GV: team away won 3-2.
        szSql = "SELECT ""PL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
        szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        szSql = szSql & " AND idLoc = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        szSql = szSql & " AND ResLoc = 2"
        szSql = szSql & " AND ResVis = 3"
        ' With Confirmado only matches in state 7 count; any other setting also accepts states 1
        ' through 6.
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND ResLoc < ResVis"
        szSql = szSql & " UNION ALL "
        
        szSql = szSql & "SELECT ""PV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
        szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        szSql = szSql & " AND idVis = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        szSql = szSql & " AND ResLoc = 3"
        szSql = szSql & " AND ResVis = 2"
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND ResLoc > ResVis"
        szSql = szSql & " UNION ALL "
        
        szSql = szSql & "SELECT ""GL"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResLoc),0) AS NGF, IFNULL(SUM(ResVis),0) AS NGC FROM Calendario"
        szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        szSql = szSql & " AND idLoc = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        szSql = szSql & " AND ResLoc = 3"
        szSql = szSql & " AND ResVis = 2"
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND ResLoc > ResVis"
        szSql = szSql & " UNION ALL "
        
        
        szSql = szSql & "SELECT ""GV"" as LV, IFNULL(COUNT(*), 0) AS NPJ, IFNULL(SUM(ResVis),0) AS NGF, IFNULL(SUM(ResLoc),0) AS NGC FROM Calendario"
        szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        szSql = szSql & " AND idVis = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        szSql = szSql & " AND ResVis = 3"
        szSql = szSql & " AND ResLoc = 2"
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND ResLoc < ResVis"
        
        oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
        TablaCal = New DataTable
        
        Try
          oDataAdapter.Fill(TablaCal)
          oDataAdapter.Dispose()
        Catch ex As Exception
          WriteLog(ex.ToString())
          ' Exit Function leaves the return value at the 0 set before the loop.
          Exit Function
        End Try
        
        oDataAdapter = Nothing
        
        ' Example: two 2-3 home losses and one 3-2 away win give PL 2, PV 0, GL 0 and GV 1, so
        ' Puntos changes by +2 -1 = +1. EL and EV are never produced by this query and change
        ' nothing.
        For iW = 0 To TablaCal.Rows.Count - 1
          
          ' Veo el tipo de partido para sumar o restar los puntos de la bonificacion
          Select Case Trim(TablaCal.Rows(iW).Item("LV"))
            
            Case "GL"
              oRows(iC)!Puntos = oRows(iC)!Puntos - TablaCal.Rows(iW).Item("NPJ")
            
            Case "GV"
              oRows(iC)!Puntos = oRows(iC)!Puntos - TablaCal.Rows(iW).Item("NPJ")
            
            Case "PL"
              oRows(iC)!Puntos = oRows(iC)!Puntos + TablaCal.Rows(iW).Item("NPJ")
            
            Case "PV"
              oRows(iC)!Puntos = oRows(iC)!Puntos + TablaCal.Rows(iW).Item("NPJ")
            
            Case "EL", "EV"
            
          End Select
        
        Next
        
        TablaCal = Nothing
        
      Next

    Catch exErr As Exception
      FactorCorrectorVolleySegunMarcador = -10000
    End Try

  End Function
  
  ''' <summary>
  ''' Adds strClf.pEmpatar points per match where the team's own flag is set: RotL = 1 when it
  ''' played at home, or RotV = 1 when it played away, within the phase and matchday range of
  ''' strClf. Returns 0, or -10000 if an exception reaches the outer handler; a failed query is
  ''' logged and stops the loop, still returning 0.
  ''' </summary>
  Public Function SumarPuntosPorPerderProrrogaPenaltys(ByVal szTabla As String, ByVal iCodFase As Int16, _
                                       ByVal iJorInicial As Int16, ByVal iJorFinal As Int16) As Integer
    ' Multi aceptado
    ' ---------------------------
    Dim iC As Integer
    Dim Tabla As DataTable
    Dim oDataAdapter As OdbcDataAdapter
    Dim oRows() As DataRow
    Dim szSql As String
    Dim TablaCal As DataTable
    Dim iW As Integer
    Dim sRival As String
    
    Dim iResultado As Integer
    
    'Obtenemos la tabla
    'Si es para calcular multi deberemos usar la tabla: DsClasificacion!Tot0
    Tabla = DsClasificacion.Tables(szTabla)
    SumarPuntosPorPerderProrrogaPenaltys = 0
    
    Try
    
      '---------------------------
      
      szSql = "idCompe = " & Trim(strCompe.idCompe)
      oRows = Tabla.Select(szSql)

      'Recorremos todos los equipos
      For iC = 0 To UBound(oRows)
        
        ' Para Rival
        szSql = "SELECT COUNT(RotL) as RotL FROM Calendario"
        szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        szSql = szSql & " AND (("
        szSql = szSql & " idLoc = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND RotL = 1"
        szSql = szSql & ") OR ("
        
        szSql = szSql & " idVis = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND RotV = 1"
        szSql = szSql & ")) "
      
        oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
        TablaCal = New DataTable
        Try
          oDataAdapter.Fill(TablaCal)
          oDataAdapter.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString())
            Exit For
        End Try
        oDataAdapter = Nothing
      
        If TablaCal.Rows.Count > 0 Then
           ' iW is never assigned in this method, so it stays 0 and reads that single row.
           ' Example: a count of 2 with pEmpatar 1 adds 2 to Puntos.
           oRows(iC).Item("Puntos") = oRows(iC).Item("Puntos") + (TablaCal.Rows(iW).Item("RotL") * strClf.pEmpatar)
        End If
        
        TablaCal = Nothing
        
      Next
  
    Catch exErr As Exception
      SumarPuntosPorPerderProrrogaPenaltys = -10000
    End Try

  End Function
  
  ''' <summary>
  ''' Mirror of SumarPuntosPorPerderProrrogaPenaltys with the flags swapped: counts matches where
  ''' the opponent's flag is set (RotV = 1 with the team at home, RotL = 1 with it away) and
  ''' subtracts count times strClf.pEmpatar from Puntos. Return values and failure handling are the
  ''' same.
  ''' </summary>
  Public Function RestarPuntosPorGanarProrrogaPenaltys(ByVal szTabla As String, ByVal iCodFase As Int16, _
                                       ByVal iJorInicial As Int16, ByVal iJorFinal As Int16) As Integer

    Dim iC As Integer
    Dim Tabla As DataTable
    Dim oDataAdapter As OdbcDataAdapter
    Dim oRows() As DataRow
    Dim szSql As String
    Dim TablaCal As DataTable
    Dim iW As Integer
    Dim sRival As String
    
    Dim iResultado As Integer
    
    'Obtenemos la tabla
    'Si es para calcular multi deberemos usar la tabla: DsClasificacion!Tot0
    Tabla = DsClasificacion.Tables(szTabla)
    RestarPuntosPorGanarProrrogaPenaltys = 0
    
    Try
    
      '---------------------------
      
      szSql = "idCompe = " & Trim(strCompe.idCompe)
      oRows = Tabla.Select(szSql)

      'Recorremos todos los equipos
      For iC = 0 To UBound(oRows)
        
        ' Para Rival
        szSql = "SELECT COUNT(RotL) as RotL FROM Calendario"
        szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
        szSql = szSql & " AND (("
        szSql = szSql & " idLoc = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND RotV = 1"
        szSql = szSql & ") OR ("
        
        szSql = szSql & " idVis = " & Trim(oRows(iC).Item("idEquipo"))
        szSql = szSql & " AND CodFase = " & Trim(strClf.iCodFase)
        szSql = szSql & " AND Jornada >= " & Trim(strClf.iJorIni)
        szSql = szSql & " AND Jornada <= " & Trim(strClf.iJorFin)
        If (Datos_Param.iClfFin = ePartidoFinalizado.Confirmado) Then
          szSql = szSql & " AND idEstado = 7"
        Else
          szSql = szSql & " AND idEstado > 0"
          szSql = szSql & " AND idEstado <= 7"
        End If
        szSql = szSql & " AND RotL = 1"
        szSql = szSql & ")) "
      
        oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
        TablaCal = New DataTable
        Try
          oDataAdapter.Fill(TablaCal)
          oDataAdapter.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString())
            Exit For
        End Try
        oDataAdapter = Nothing
      
        If TablaCal.Rows.Count > 0 Then
           ' Example: a count of 3 with pEmpatar 1 lowers Puntos by 3; a count of 0 leaves it
           ' unchanged.
           oRows(iC).Item("Puntos") = oRows(iC).Item("Puntos") - (TablaCal.Rows(iW).Item("RotL") * strClf.pEmpatar)
        End If
                
        TablaCal = Nothing
        
      Next
  
    Catch exErr As Exception
      RestarPuntosPorGanarProrrogaPenaltys = -10000
    End Try

  End Function
  
  ''' <summary>
  ''' Stores two ratios scaled by 1000 with integer division: C2 from GF over GC and C3 from GTF
  ''' over GTC. Example: GF 45 and GC 30 give 45000 \ 30 = 1500; GF 10 and GC 3 give 3333, the
  ''' remainder dropped. A zero denominator falls back to the numerator times 1000 instead of
  ''' dividing.
  ''' </summary>
  Public Sub CalcularCocientePuntos(ByVal szTabla As String)

    Dim Tabla As DataTable
    Dim szSql As String
    Dim oRows() As DataRow
    Dim iW As Integer

    ' Obtenemos la tabla
    Tabla = DsClasificacion.Tables(szTabla)

    ' -------------------
    
    szSql = "idCompe = " & Trim(strCompe.idCompe)
    oRows = Tabla.Select(szSql)

    For iW = 0 To UBound(oRows)

      ' Calculamos el goal average
      If oRows(iW).Item("GC") <> 0 Then
        oRows(iW).Item("C2") = (oRows(iW).Item("GF") * 1000) \ oRows(iW).Item("GC")
      Else
        oRows(iW).Item("C2") = (oRows(iW).Item("GF") * 1000)
      End If
      
      'Calculamos el goal avarage general
      If oRows(iW).Item("GTC") <> 0 Then
        oRows(iW).Item("C3") = (oRows(iW).Item("GTF") * 1000) \ oRows(iW).Item("GTC")
      Else
        oRows(iW).Item("C3") = (oRows(iW).Item("GTF") * 1000)
      End If
      
    Next
    
  End Sub

  ''' <summary>
  ''' Stores the share of points won in thousandths: C2 = GF*1000 \ (GF+GC) and C3 the same from GTF
  ''' and GTC. Example: GF 75 and GC 25 give 75000 \ 100 = 750. When the sum is zero the fallback is
  ''' GF*1000 (or GTF*1000).
  ''' </summary>
  Public Sub CalcularCocientePuntosGanados_Totales(ByVal szTabla As String)

    Dim Tabla As DataTable
    Dim szSql As String
    Dim oRows() As DataRow
    Dim iW As Integer

    ' Obtenemos la tabla
    Tabla = DsClasificacion.Tables(szTabla)

    ' -------------------

    szSql = "idCompe = " & Trim(strCompe.idCompe)
    oRows = Tabla.Select(szSql)

    ' Calculamos el goal average
    For iW = 0 To UBound(oRows)

      ' Calculamos el goal average ganado
      If (oRows(iW).Item("GF") + oRows(iW).Item("GC")) <> 0 Then
        oRows(iW).Item("C2") = ((oRows(iW).Item("GF") * 1000) \ (oRows(iW).Item("GC") + oRows(iW).Item("GF")))
      Else
        oRows(iW).Item("C2") = (oRows(iW).Item("GF") * 1000)
      End If

      ' Calculamos el goal average ganado general
      If (oRows(iW).Item("GTC") + oRows(iW).Item("GTF")) <> 0 Then
        oRows(iW).Item("C3") = ((oRows(iW).Item("GTF") * 1000) \ (oRows(iW).Item("GTC") + oRows(iW).Item("GTF")))
      Else
        oRows(iW).Item("C3") = (oRows(iW).Item("GTF") * 1000)
      End If

    Next

  End Sub
  
  ' Ordena la clasificación en orden alfabetico, y introduce el Puesto en la tabla
  Public Sub OrdenarPorOrdenAlfabetico(ByVal szTabla As String)
    
    Dim szSql As String
    Dim szCriterio As String
    Dim [iN] As Integer
    Dim iX As Integer
    Dim iQ As Integer
    Dim i As Integer
    
    Dim oTabla As DataTable
    Dim orows() As DataRow
    Dim oDistinctGroups As IEnumerable(Of String)
    
    ' Obtenemos la tabla
    oTabla = DsClasificacion.Tables(szTabla)
    
    ' Volley sports keep whatever nbEquipo the rows already hold; every other sport refreshes
    ' nbEquipo from GetNbEquipo for the competition's rows before they are sorted by it.
    Select Case strCompe.idDeporte
      
      Case eVolley.Volley, eVolley.VolleyPlaya, eVolley.VolleySala
        
        ' Para Volley no hacemos nada!
        
      Case Else
        
        szCriterio = "idCompe = " & Trim(strCompe.idCompe)
        orows = oTabla.Select(szCriterio)
            
        For i = 0 To UBound(orows)
          orows(i).Item("nbEquipo") = GetNbEquipo(orows(i).Item("idEquipo"))
        Next
        
    End Select
    
    ' Obtenemos el diferente grupo de las equipos
    oDistinctGroups = From _row In oTabla Select _row.Field(Of String)("Grupo") Distinct
        
    ' Groups are gathered from every row of the table, not only the current competition, and the
    ' query is evaluated again on each Count and index access. Each group is ranked separately, so
    ' Puesto restarts at 1: rows sorted by nbEquipo ascending get 1, 2, 3 and so on.
    For iX = 0 To oDistinctGroups.Count - 1 ' Todos los diferentes grupos
    
      Try
      
        ' Seleccionamos los equipos del grupo
        szCriterio = "idCompe = " & Trim(strCompe.idCompe)
        ' The group value is placed between single quotes inside the DataTable filter expression.
        szCriterio = szCriterio & " AND Grupo ='" & Trim(oDistinctGroups(iX)) & "'"
        szSql = "nbEquipo"
        
        orows = oTabla.Select(szCriterio, szSql)
            
        iQ = 1
        
        For [iN] = 0 To UBound(orows) ' Recorremos las filas seleccionadas
            
          ' Grabamos el Puesto en la Clasificacion
          orows([iN]).Item("Puesto") = iQ
      
          ' Incrementamos contador
          iQ = iQ + 1
      
        Next
        
      Catch exErr As Exception
        
        ' A failure in one group is logged and the loop goes on with the next group, leaving that
        ' group's Puesto values as they were.
        WriteLog(exErr.ToString())
        
      End Try
      
    Next
    
  End Sub
  
  ''' <summary>
  ''' Returns the highest CodFase in Calendario for the competition, or -1 after a failed query or
  ''' any other exception.
  ''' </summary>
  Public Function GetFaseMasAlta() As Int16
    
    Dim Tabla As DataTable
    Dim oDataAdapter As OdbcDataAdapter
    Dim szSql As String
    
    GetFaseMasAlta = -1
    
    Try
    
      szSql = "SELECT MAX( CodFase ) as CodFase FROM Calendario WHERE idCompe = " & Trim(strCompe.idCompe)
    
      Try
        oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
        Tabla = New DataTable
      
        oDataAdapter.Fill(Tabla)
        oDataAdapter.Dispose()
      Catch ex As Exception
        WriteLog(ex.ToString())
        Exit Function
      End Try
      
      If (Tabla.Rows.Count > 0) Then
        ' MAX over no matches yields one row holding NULL; converting DBNull to Int16 throws,
        ' which the outer handler turns into -1, so the 0 branch is reached only when Rows is
        ' empty.
        GetFaseMasAlta = Tabla.Rows(0)("CodFase")
      Else
        GetFaseMasAlta = 0
      End If
      
      Tabla = Nothing
      
    Catch exErr As Exception
      GetFaseMasAlta = -1
    End Try
  
  End Function
  
  ''' <summary>
  ''' Returns the highest Jornada of phase iCodFase for the current competition, or -1 after logging
  ''' a failed query.
  ''' </summary>
  Public Function GetJornadaMasAlta(ByVal iCodFase As Int16) As Int16
    
    Dim Tabla As DataTable
    Dim oDataAdapter As OdbcDataAdapter
    Dim szSql As String

    GetJornadaMasAlta = -1
    
    szSql = "SELECT MAX( Jornada ) as Jor FROM Calendario" & " WHERE idCompe = " & Trim(strCompe.idCompe)
    szSql = szSql & " AND CodFase = " & Trim(iCodFase)
    
    oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
  
    Tabla = New DataTable
    
    Try
      oDataAdapter.Fill(Tabla)
      oDataAdapter.Dispose()
    Catch ex As Exception
      WriteLog(ex.ToString())
      Exit Function
    End Try
  
    oDataAdapter = Nothing
    
    If Tabla.Rows.Count > 0 Then
      GetJornadaMasAlta = Tabla.Rows(0)("Jor")
    Else
      GetJornadaMasAlta = 0
    End If
    
    Tabla = Nothing
    
  End Function
  
  ''' <summary>
  ''' Removes extra-period points from the goal columns: for each team, the PuntosProrrogas result
  ''' for eTipoResultado.Local is taken from GF and the one for eTipoResultado.Visitante from GC.
  ''' Rivals come from GetRivalesDeTabla, so only opponents present in the same table for the
  ''' competition are counted.
  ''' </summary>
  Public Sub AnadeColPuntosFavorEnContraSinContarProrroga(ByVal szTabla As String)
    
    Dim Tabla As DataTable
    Dim szCriterio As String
    Dim szSql As String
    Dim iX As Integer
    Dim sRivales As String
    Dim oRows() As DataRow
    
    ' Obtenemos la tabla
    Tabla = DsClasificacion.Tables(szTabla)
    
    szCriterio = "idCompe = " & Trim(strCompe.idCompe)
    oRows = Tabla.Select(szCriterio)
    
    For iX = 0 To UBound(oRows)
      ' Obtenemos todos los rivales del grupo en
      sRivales = GetRivalesDeTabla(szTabla, oRows(iX).Item("idEquipo"))
      ' Calculamos los puntos de las prorrogas
      oRows(iX).Item("GF") = oRows(iX).Item("GF") - PuntosProrrogas(oRows(iX).Item("idCompe"), oRows(iX).Item("idEquipo"), strClf.iCodFase, sRivales, eTipoResultado.Local)
      oRows(iX).Item("GC") = oRows(iX).Item("GC") - PuntosProrrogas(oRows(iX).Item("idCompe"), oRows(iX).Item("idEquipo"), strClf.iCodFase, sRivales, eTipoResultado.Visitante)
    Next

  End Sub
 
  ' Calcula los puntos que ha conseguido el equipo en la prorroga
  ' iTipo = 1 --> Resultado Local
  ' iTipo = 2 --> Resultado Visitante
  Function PuntosProrrogas(ByVal idCompe As Int32, ByVal idEquipo As Int32, ByVal codFase As Int32, ByVal sRivales As String, ByVal iTipo As Int16) As Integer

    Dim Tabla As DataTable
    Dim szSql As String
    Dim szVariable1 As String
    Dim szVariable2 As String
    Dim oDataAdapter As OdbcDataAdapter
    Dim iC As Integer
    Dim iW As Integer
    Dim iPuntos As Integer
    Dim lRivales As List(Of String)

    ' Sums the period 5 to 9 scores of the team's matches in codFase in two queries: the
    ' home-result columns Resl5 to Resl9 and the away-result columns Resv5 to Resv9. With iTipo 1
    ' each query reads the side the team played, giving its own points; any other iTipo reads the
    ' opposite side, giving the opponent's points.
    PuntosProrrogas = 0

    Try

      ' Obtenemos las variables depenediendo del tipo
      If iTipo = 1 Then
        ' Resultado Local
        szVariable1 = "idLoc"
        szVariable2 = "idVis"
      Else
        ' Resultado Visitante
        szVariable1 = "idVis"
        szVariable2 = "idLoc"
      End If

      szSql = "SELECT Resl5, Resl6, Resl7, Resl8, Resl9 FROM Calendario" _
        & " WHERE " & szVariable1 & " = " & Trim(idEquipo) _
        & " AND idCompe = " & Trim(idCompe) _
        & " AND CodFase = " & Trim(codFase)

      lRivales = New List(Of String)
      If (sRivales <> "") Then
        ' When sRivales is not empty the opponent column is limited to those ids through parameter
        ' markers; an empty string applies no rival filter.
        szSql = szSql & " AND " & szVariable2 & " IN(" & MarcasParametros(sRivales, lRivales) & ")"
      End If

      iPuntos = 0

      oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
      AnadirParametros(oDataAdapter, lRivales)

      Tabla = New DataTable

      Try
        oDataAdapter.Fill(Tabla)
        oDataAdapter.Dispose()
      Catch ex As Exception
        WriteLog(ex.ToString())
        ' Exit Function returns 0 even when the first query has already been summed.
        Exit Function
      End Try

      oDataAdapter = Nothing
      
      For iC = 0 To Tabla.Rows.Count - 1 ' Todos los partidos
          For iW = 0 To Tabla.Columns.Count - 1 ' Todas las prorrogas
              ' Every selected cell is added, so a NULL period score raises an exception and the
              ' outer handler returns 0. Example: Resl5 3 and Resl6 2 from home matches plus Resv5
              ' 4 from an away match give 9 for iTipo 1.
              iPuntos = iPuntos + Tabla.Rows(iC)(iW)
          Next
      Next

      Tabla = Nothing

      ' Obtenemos las variables depenediendo del tipo
      If iTipo = 1 Then
        ' Resultado Local
        szVariable1 = "idVis"
        szVariable2 = "idLoc"
      Else
        ' Resultado Visitante
        szVariable1 = "idLoc"
        szVariable2 = "idVis"
      End If

      ' Second pass: the side filters swap together with the columns, so the same iTipo keeps
      ' selecting the team's own or the opponent's points.
      szSql = "SELECT Resv5, Resv6, Resv7, Resv8, Resv9 FROM Calendario" _
        & " WHERE " & szVariable1 & " = " & Trim(idEquipo) _
        & " AND idCompe = " & Trim(idCompe) _
        & " AND CodFase = " & Trim(codFase)

      ' The list is rebuilt because the second command has its own markers and must receive
      ' exactly its own values, in order.
      lRivales = New List(Of String)
      If sRivales <> "" Then
        szSql = szSql & " AND " & szVariable2 & " IN(" & MarcasParametros(sRivales, lRivales) & ")"
      End If

      oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
      AnadirParametros(oDataAdapter, lRivales)

      Tabla = New DataTable

      Try
        oDataAdapter.Fill(Tabla)
        oDataAdapter.Dispose()
      Catch ex As Exception
        WriteLog(ex.ToString())
        Exit Function
      End Try

      oDataAdapter = Nothing

      For iC = 0 To Tabla.Rows.Count - 1 ' Todos los partidos
          For iW = 0 To Tabla.Columns.Count - 1 ' Todas las prorrogas
              iPuntos = iPuntos + Tabla.Rows(iC)(iW)
          Next
      Next

      Tabla = Nothing

      PuntosProrrogas = iPuntos

    Catch exErr As Exception
      PuntosProrrogas = 0
    End Try

  End Function

  ''' <summary>
  ''' Builds a comma-separated list of idEquipo for every other row of the competition in szTabla,
  ''' for example "12,15,20"; returns an empty string when no other row exists. Every row carrying
  ''' the given team's id is excluded.
  ''' </summary>
  Public Function GetRivalesDeTabla(ByVal szTabla As String, ByVal idEquipo As Int32) As String
    
    Dim szSql As String
    Dim iC As Integer
    Dim orows() As DataRow
    Dim Tabla As DataTable
    Dim sRivales As String
    
    sRivales = ""
    
    Tabla = DsClasificacion.Tables(szTabla)
    
    szSql = "idCompe = " & Trim(strCompe.idCompe)
    szSql = szSql & " AND idEquipo <> " & Trim(idEquipo)
    orows = Tabla.Select(szSql)
    
    For iC = 0 To UBound(orows)
      
      If sRivales = "" Then
        sRivales = Trim(orows(iC).Item("idEquipo"))
      Else
        sRivales = sRivales & "," & Trim(orows(iC).Item("idEquipo"))
      End If
      
    Next ' Todas los rivales
    
    GetRivalesDeTabla = sRivales
    
  End Function
  
  ''' <summary>
  ''' Takes no team: returns the highest Jornada in Calendario for the competition and phase, or -1
  ''' when there are no matches (the MAX is NULL) or the query fails.
  ''' </summary>
  Public Function GetJornadaMasAltaEquipo(ByVal idCompe As Int32, ByVal idCodFase As Int32) As Int32
  
    Dim oDataAdapter As OdbcDataAdapter
    Dim Tabla As DataTable
    Dim szSql As String
    
    GetJornadaMasAltaEquipo = -1

    szSql = "SELECT MAX(Jornada) as Jor FROM Calendario" _
      & " WHERE idCompe = " & Trim(idCompe) _
      & " AND CodFase = " & Trim(idCodFase)
    
    oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
  
    Tabla = New DataTable
    
    Try
      oDataAdapter.Fill(Tabla)
      oDataAdapter.Dispose()
    Catch ex As Exception
      WriteLog(ex.ToString())
      Exit Function
    End Try
  
    oDataAdapter = Nothing
    
    If Tabla.Rows.Count > 0 Then
      
      If Not IsDBNull(Tabla.Rows(0)("Jor")) Then
        GetJornadaMasAltaEquipo = Tabla.Rows(0)("Jor")
      Else
        GetJornadaMasAltaEquipo = -1
      End If
      
    Else

      GetJornadaMasAltaEquipo = -1

    End If
    
    Tabla = Nothing
    
  End Function
  
  ''' <summary>
  ''' Reads the team's stored ranking in phase idCodFase at its latest matchday, adds that row's
  ''' match and goal totals into wrow, and returns its points times 100, corrected for an odd group
  ''' size. Returns 0 when points or matches played are zero, or when any query fails.
  ''' </summary>
  Public Function GetPuntosCocienteFaseAnterior(ByVal idCompe As Int32, ByVal idCodFase As Int32, ByVal idEquipo As Int32, ByVal wrow As DataRow) As Int32

    Dim Tabla As DataTable
    Dim szSql As String
    Dim oDataAdapter As OdbcDataAdapter
    Dim sGrupo As String
    Dim iJornadaMasAlta As Int32
    Dim iCocientePuntos As Int32
    Dim iNPuntos As Int32
    Dim iNumEquiposDelGrupo As Int32
    Dim iNPartidosJugados As Int32
    
    iCocientePuntos = 0
    sGrupo = ""
    
    ' Descending Jornada with LIMIT 1 picks the team's most recent stored row and its group; with
    ' no row, matchday -1 and an empty group are used by the next queries.
    szSql = "SELECT Jornada, Grupo FROM Clasificacion" _
      & " WHERE idCompe = " & Trim(idCompe) _
      & " AND CodFase = " & Trim(idCodFase) _
      & " AND idEquipo = " & Trim(idEquipo) _
      & " ORDER BY Jornada DESC LIMIT 1"

    oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)

    Tabla = New DataTable

    Try
      oDataAdapter.Fill(Tabla)
      oDataAdapter.Dispose()
    Catch ex As Exception
      WriteLog(ex.ToString())
      Exit Function
    End Try

    oDataAdapter = Nothing
    
    If (Tabla.Rows.Count > 0) Then
      
      If Not IsDBNull(Tabla.Rows(0)(0)) Then
      
        iJornadaMasAlta = Tabla.Rows(0)(0)
        sGrupo = Trim(Tabla.Rows(0)("Grupo"))
        
      Else
        iJornadaMasAlta = -1
        sGrupo = ""
      End If
      
    Else
      iJornadaMasAlta = -1
      sGrupo = ""
    End If

    Tabla = Nothing
    
    ' Obtenemos el número de Equipos del grupo
    szSql = "SELECT COUNT(idEquipo) FROM Clasificacion" _
      & " WHERE idCompe = " & Trim(idCompe) _
      & " AND CodFase = " & Trim(idCodFase) _
      & " AND Jornada = " & Trim(iJornadaMasAlta) _
      & " AND Grupo = ?"

    ' The group is bound to the single positional marker; the group size is read from the COUNT
    ' row.
    oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
    oDataAdapter.SelectCommand.Parameters.AddWithValue("?", Trim(sGrupo))

    Tabla = New DataTable

    Try
      oDataAdapter.Fill(Tabla)
      oDataAdapter.Dispose()
    Catch ex As Exception
      WriteLog(ex.ToString())
      Exit Function
    End Try

    oDataAdapter = Nothing
    
    If Tabla.Rows.Count > 0 Then
      
      If Not IsDBNull(Tabla.Rows(0)(0)) Then
        iNumEquiposDelGrupo = Tabla.Rows(0)(0)
      Else
        iNumEquiposDelGrupo = -1
      End If
    
    End If

    Tabla = Nothing

    ' Cocinero Puntos
    szSql = "SELECT *  FROM Clasificacion" _
      & " WHERE idCompe = " & Trim(idCompe) _
      & " AND CodFase = " & Trim(idCodFase) _
      & " AND idEquipo = " & Trim(idEquipo)
    ' CodFase appears twice; the row is identified by competition, phase, team, the matchday found
    ' above and the group.
    szSql = szSql & " AND CodFase = " & Trim(idCodFase) _
      & " AND Jornada = " & Trim(iJornadaMasAlta) _
      & " AND Grupo = ?"

    oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
    oDataAdapter.SelectCommand.Parameters.AddWithValue("?", Trim(sGrupo))

    Tabla = New DataTable

    Try
      oDataAdapter.Fill(Tabla)
      oDataAdapter.Dispose()
    Catch ex As Exception
      WriteLog(ex.ToString())
      Exit Function
    End Try

    oDataAdapter = Nothing

    If Tabla.Rows.Count > 0 Then
      
      iNPuntos = Tabla.Rows(0)("NPuntos")
      iNPartidosJugados = Tabla.Rows(0)("NPartidosJugados")
        
        ' Each counter of wrow is increased by the stored totals, so wrow holds the earlier phase
        ' added on top of what it already contained.
        With wrow
          .Item("PJ") = (.Item("PJ") + Tabla.Rows(0)("NPartidosJugados"))
          .Item("PG") = (.Item("PG") + Tabla.Rows(0)("NPartidosGanados"))
          .Item("PP") = (.Item("PP") + Tabla.Rows(0)("NPartidosPerdidos"))
          .Item("PE") = (.Item("PE") + Tabla.Rows(0)("NPartidosEmpatados"))
          .Item("PJC") = (.Item("PJC") + Tabla.Rows(0)("NPartidosJugadosCasa"))
          .Item("PGC") = (.Item("PGC") + Tabla.Rows(0)("NPartidosGanadosCasa"))
          .Item("PPC") = (.Item("PPC") + Tabla.Rows(0)("NPartidosPerdidosCasa"))
          .Item("PEC") = (.Item("PEC") + Tabla.Rows(0)("NPartidosEmpatadosCasa"))
          .Item("PJF") = (.Item("PJF") + Tabla.Rows(0)("NPartidosJugadosFuera"))
          .Item("PGF") = (.Item("PGF") + Tabla.Rows(0)("NPartidosGanadosFuera"))
          .Item("PPF") = (.Item("PPF") + Tabla.Rows(0)("NPartidosPerdidosFuera"))
          .Item("PEF") = (.Item("PEF") + Tabla.Rows(0)("NPartidosEmpatadosFuera"))
          .Item("GF") = (.Item("GF") + Tabla.Rows(0)("NGolesAFavor"))
          .Item("GC") = (.Item("GC") + Tabla.Rows(0)("NGolesEnContra"))
          .Item("GFC") = (.Item("GFC") + Tabla.Rows(0)("NGolesAFavorCasa"))
          .Item("GCC") = (.Item("GCC") + Tabla.Rows(0)("NGolesEnContraCasa"))
          .Item("GFF") = (.Item("GFF") + Tabla.Rows(0)("NGolesAFavorFuera"))
          .Item("GCF") = (.Item("GCF") + Tabla.Rows(0)("NGolesEnContraFuera"))
        End With
      
    Else
      iNPuntos = 0
      iNPartidosJugados = 0
    End If

    Tabla = Nothing

    ' Calculamos el cociente normalizado
    If (iNPuntos > 0 And iNPartidosJugados > 0) Then

      ' Example: a group of 5 with 20 points gives 20*100*6 \ 8 = 1500; an even group of 6 with 20
      ' points gives 2000.
      If (iNumEquiposDelGrupo Mod 2 > 0) Then
        ' Tiene un equipo libre en el grupo, por este motivo tenemos que utilizar un factor corrector
        iCocientePuntos = (iNPuntos * 100 * ((iNumEquiposDelGrupo - 2) * 2)) \ ((iNumEquiposDelGrupo - 1) * 2)
      Else
        ' Número de equipos par, no hay descanso en ningun equipo!
        iCocientePuntos = iNPuntos * 100
      End If

    Else
      iCocientePuntos = 0
    End If

    GetPuntosCocienteFaseAnterior = iCocientePuntos

  End Function
  
  ''' <summary>
  ''' Like SumarPuntosDiferenciaGoles but for one team, a given phase and only matches against the
  ''' teams in sRivales: its nonzero home bonuses as host and nonzero away bonuses as visitor are
  ''' added to its Puntos in ClasificacionTmp.
  ''' </summary>
  Public Sub SumarPuntosDiferenciaGolesFaseAnterior(ByVal idEquipo As Integer, ByVal idFase As Integer, ByVal sRivales As String)

    Dim szSql As String
    Dim oRowsTmp() As DataRow
    Dim TablaTMP As DataTable
    Dim Tabla As DataTable
    Dim iC As Integer
    Dim iW As Integer
    Dim wRow As DataRow
    Dim oDataAdapter As OdbcDataAdapter
    Dim lRivales As List(Of String)

    TablaTMP = DsClasificacion.Tables("ClasificacionTmp")

    szSql = "idCompe = " & Trim(strCompe.idCompe) & " AND idEquipo = " & Trim(idEquipo)
    
    oRowsTmp = TablaTMP.Select(szSql)

    'recorremos filas de la tabla temporal (CASI TODOS LOS EQUIPOS)
    For iC = 0 To UBound(oRowsTmp)

      lRivales = New List(Of String)

      szSql = "SELECT BonusL as Res FROM Calendario"
      szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
      szSql = szSql & " AND codFase = " & Trim(idFase)
      szSql = szSql & " AND idLoc = " & Trim(oRowsTmp(iC).Item("idEquipo"))
      ' MarcasParametros is called once per half and appends to the same list, so lRivales holds
      ' the rivals twice, matching the two IN lists in marker order. An empty sRivales still
      ' yields one marker bound to an empty string.
      szSql = szSql & " AND idVis IN (" & MarcasParametros(sRivales, lRivales) & ")"
      szSql = szSql & " AND BonusL <> 0"
      szSql = szSql & " UNION ALL"
      szSql = szSql & " SELECT BonusV as Res FROM Calendario"
      szSql = szSql & " WHERE idCompe = " & Trim(strCompe.idCompe)
      szSql = szSql & " AND codFase = " & Trim(idFase)
      szSql = szSql & " AND idVis = " & Trim(oRowsTmp(iC).Item("idEquipo"))
      szSql = szSql & " AND idLoc IN (" & MarcasParametros(sRivales, lRivales) & ")"
      szSql = szSql & " AND BonusV <> 0"
      
      oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
      AnadirParametros(oDataAdapter, lRivales)
      Tabla = New DataTable

      Try
        oDataAdapter.Fill(Tabla)
        oDataAdapter.Dispose()
      Catch ex As Exception
        WriteLog(ex.ToString())
        ' A failed query is logged and stops the loop, leaving the team's Puntos unchanged.
        Exit For
      End Try

      oDataAdapter = Nothing
      
      'recorremos los rivales obtenidos de la tabla temporal
      For iW = 0 To Tabla.Rows.Count - 1

        'Sumamos en la 3ª Columna el Bonus obtenido de todos los equipos rivales
        oRowsTmp(iC).Item("Puntos") = oRowsTmp(iC).Item("Puntos") + Tabla.Rows(iW).Item("Res")

      Next

      Tabla = Nothing

    Next

  End Sub
  
  ''' <summary>
  ''' For each team id in the comma-separated sEquipos, counts its confirmed matches (state 7) in
  ''' the phase at home or away, and returns the smallest count. Example: counts 10, 9 and 10 give
  ''' 9.
  ''' </summary>
  Public Function AdivinarMenorNumeroDePartidosJugadorPorUnEquipoDelGrupoEnFaseAnterior(ByVal idCompe As Int32, ByVal iCodFase As Int32, ByVal sEquipos As String) As Int32

    Dim iDevuelve As Int32
    Dim Tabla As DataTable
    Dim oDataAdapter As OdbcDataAdapter
    Dim iC As Integer
    Dim szSql As String
    Dim aEquipos() As String
    Dim iMin As Integer

    iDevuelve = 0

    aEquipos = Split(sEquipos, ",")
    ' 99 is the start value of the minimum; if no count falls below it the result stays 0.
    iMin = 99

    For iC = 0 To UBound(aEquipos)

      szSql = "SELECT Count(idLoc) " & " FROM Calendario" _
            & " WHERE idCompe = " & Trim(idCompe) _
            & " AND CodFase = " & Trim(iCodFase) _
            & "  AND ( idLoc = ? OR idVis = ?)" _
            & " AND idEstado = 7"
      oDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
      ' Two positional markers, one for idLoc and one for idVis, are both bound to the same team
      ' id.
      oDataAdapter.SelectCommand.Parameters.AddWithValue("?", aEquipos(iC))
      oDataAdapter.SelectCommand.Parameters.AddWithValue("?", aEquipos(iC))
            
      Tabla = New DataTable
      Try
        oDataAdapter.Fill(Tabla)
        oDataAdapter.Dispose()
      Catch
          ' A failed query returns 0 without logging, discarding the counts already seen.
          Exit Function
      End Try
      
      oDataAdapter = Nothing
      
      If Tabla.Rows.Count <> 0 Then
        If (iMin > Tabla.Rows(0).Item(0)) Then
          iMin = Tabla.Rows(0).Item(0)
        End If
      End If
      
      Tabla = Nothing
  
    Next
    
    If (iMin < 99) Then
      iDevuelve = iMin
    End If
  
    AdivinarMenorNumeroDePartidosJugadorPorUnEquipoDelGrupoEnFaseAnterior = iDevuelve
    
  End Function

  ' Devuelve los marcadores de parametro de una lista separada por comas y guarda sus valores
  Private Function MarcasParametros(ByVal sValores As String, ByVal lValores As List(Of String)) As String

    Dim aValores() As String
    Dim sMarcas As String
    Dim iV As Integer

    ' Splits sValores on commas, emits one "?" per element and appends each trimmed element to
    ' lValores in the same order. Example: "3, 7,9" gives "?,?,?" and adds 3, 7 and 9. The list is
    ' appended to, never cleared, so callers reset it when needed.
    sMarcas = ""
    aValores = Split(sValores, ",")

    For iV = 0 To UBound(aValores)
      If sMarcas <> "" Then
        sMarcas = sMarcas & ","
      End If
      sMarcas = sMarcas & "?"
      lValores.Add(Trim(aValores(iV)))
    Next

    MarcasParametros = sMarcas

  End Function

  ' Añade los valores como parametros de la consulta, en el mismo orden
  Private Sub AnadirParametros(ByVal oDataAdapter As OdbcDataAdapter, ByVal lValores As List(Of String))

    ' ODBC markers are positional, so values are added in the order their markers appear in the
    ' SQL text.
    Dim sValor As String

    For Each sValor In lValores
      oDataAdapter.SelectCommand.Parameters.AddWithValue("?", sValor)
    Next

  End Sub
  
End Module

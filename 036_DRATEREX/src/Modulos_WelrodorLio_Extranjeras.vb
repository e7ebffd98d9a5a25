''' <summary>
''' Fills named text frames in the active graphics document with one foreign league's results, next
''' round, standings and top-scorer line. Match, event, standings and sanction data come from the
''' shared connection bdMySQL, and player statistics come from a per-competition database file. Each
''' routine finds the league from the form's list selection and looks up a round. It builds text in
''' the shared T_DATOS or T_GRA buffers, then writes it into frames whose names start with "L" plus
''' the league slot number. The results routine calls the goals routine once per match; that routine
''' leaves scorer text in T_DATOS for the caller to copy. The results routine also sets the shared
''' match count that the next-round routine uses to split its columns, and the scorer routine ends
''' by calling the bolding routine, which needs the "Con__" marker it wrote.
''' </summary>
Module Modulos_WelrodorLio_Extranjeras

  ''' <summary>
  ''' Builds one league's results panel. It reads the round's matches in date and time order and
  ''' collects team aliases, scores, date labels and scorer text for each match into 10-slot arrays.
  ''' It writes them into the "L{iNroLiga}_RES..." frames, then moves each scorer frame to the right
  ''' of its team-name frame, starting from iX.
  ''' </summary>
  Public Sub WelrodorLio_Grafico_Extranjeras_Resultados(ByVal frmGrafico As frmWelrodorLio_EXT, _
                                                   ByVal iSelectedIndex As Short, _
                                                   ByVal iNroLiga As Short, _
                                                   ByVal iX As Single)

    Dim bdMySQL_Calendario As ADODB.Recordset
    Dim iCompeticion As Integer
    Dim sPais As String = ""
    Dim sLiga As String = ""
    Dim iEquCompeticion As Integer
    Dim iEquCompeticion_BD As Integer
    Dim iBB As Integer
    Dim sPrimero As String
    Dim sPart As String
    Dim iNroPart As Short
    Dim iValor As Double
    Dim j As Short
    ' Datos Resultados
    Dim sNbEquipo As String
    Dim sResultado As String
    Dim sMarcadores As String
    Dim iNropartBD As Short '<== BASE DATOS
    Dim iNroResBD As Short '<== BASE DATOS
    Dim strR As Variables_Globales.strEqu
    Dim strV As Variables_Globales.strEqu
    Dim iColumn As Integer
    Dim iPos As Short
    Dim strFecha As String
    Dim iDia As Short

    ' Slots 1 to 10 hold one match each and index 0 stays unused, so an eleventh match in the
    ' round would index past the end. Unused slots give frames empty team and result text, and two
    ' spaces for the scorer lines.
    Dim sFE_Local() As String = New String(10) {}
    Dim sFE_Visitante() As String = New String(10) {}
    Dim sF_Local() As String = New String(10) {}
    Dim sF_Visitante() As String = New String(10) {}
    Dim XX_Marcadores_L() As Single = New Single(10) {}
    Dim XX_Marcadores_V() As Single = New Single(10) {}

    Dim TX_ResultadoBD_L() As String = New String(10) {}
    Dim TX_ResultadoBD_V() As String = New String(10) {}

    For j = 1 To 10
      sFE_Local(j) = ""
      sFE_Visitante(j) = ""
      sF_Local(j) = "  "
      sF_Visitante(j) = "  "
      XX_Marcadores_L(j) = 0
      XX_Marcadores_V(j) = 0
      TX_ResultadoBD_L(j) = ""
      TX_ResultadoBD_V(j) = ""
    Next

    ' Logs the league name and scrolls the log so the newest line is visible before the database
    ' work starts.
    frmGrafico.lstLog.Items.Add(New addLista("Generando ... Resultados " & UCase(frmGrafico.lstLigas.Items.Item(iSelectedIndex).nombre), 0, 0))
    frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
    frmGrafico.Refresh()

    '' Nombres de País y Competición => A SUSTITUIR EN LOS RÓTULOS
    iCompeticion = frmGrafico.lstLigas.Items.Item(iSelectedIndex).indice
    '' y los Alias de País y Competición
    Select Case iSelectedIndex
      ' The country and league labels follow the list position, not the competition id; an index
      ' outside 0 to 4 leaves both labels empty.
      Case 0
        sPais = "INGLATERRA"
        sLiga = "PREMIER LEAGUE"
      Case 1
        sPais = "ITALIA"
        sLiga = "SERIE A"
      Case 2
        sPais = "ALEMANIA"
        sLiga = "BUNDESLIGA"
      Case 3
        sPais = "FRANCIA"
        sLiga = "LIGUE 1"
      Case 4
        sPais = "PORTUGAL"
        sLiga = "SUPERLIGA"
    End Select

    '' Paso 1. Buscar JORNADA (puede que haya más de una con resultados)
    iEquCompeticion_BD = Sacar_Jornada_Extranjeras(frmGrafico, iCompeticion)

    '' Paso 1bis. Buscar jornada de la próxima jornada
    Dim iNext As Integer
    iNext = Sacar_Jornada_Extranjeras_Siguiente(frmGrafico, iCompeticion)

    '' Paso 2. Leer Encuentros asociados
    iEquCompeticion = Variables_Globales.datos_compe(iCompeticion).idCompe
    ' iEquCompeticion is the competition's database id and iEquCompeticion_BD is the round found
    ' above; both are concatenated into the SQL text.
    sql = "SELECT * "
    sql = sql & " FROM Calendario"
    sql = sql & " WHERE idCompe = " & Trim(iEquCompeticion)
    sql = sql & "   AND Jornada = " & Trim(iEquCompeticion_BD)
    sql = sql & " ORDER BY Fecha, Hora"
    bdMySQL_Calendario = New ADODB.Recordset
    bdMySQL_Calendario.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

    '' Redimensiono los arrays con los datos de los resultados - Grafico
    Redimensionar_Array_Datos(3)

    ' sResultado gets two lines per match, local goals then visitor goals, each ended by Chr(13),
    ' so a round of 3 matches fills the single "_RES" frame with 6 lines.
    sResultado = ""
    iNroPart = 0
    ' Reset here so the shared count covers only this round's matches.
    iNroPartidos = 0

    Do While Not bdMySQL_Calendario.EOF

      ' iNroPartidos is module-level and is read by WelrodorLio_Grafico_Extranjeras_Proxima_Jornada
      ' to split its two columns. This routine must run first for the same league.
      iNroPartidos = iNroPartidos + 1 '<== NÚMERO PARTIDOS JORNADA
      '' Redimensiono los arrays con los datos de los resultados - Grafico
      Redimensionar_Array_Datos(2)

      ' sFechaGrafico and the match Fecha field are both read as yyyymmdd and rebuilt as
      ' dd/mm/yyyy, which CDate then parses with the current culture's date order.
      strFecha = Mid(sFechaGrafico, 7, 2) & "/" & Mid(sFechaGrafico, 5, 2) & "/" & Mid(sFechaGrafico, 1, 4)
      ' iDia is the number of days from the graph date to the match date: 0 for the same day, 1
      ' for the following day, negative for earlier matches.
      iDia = DateDiff(DateInterval.Day, CDate(strFecha), CDate(Mid(bdMySQL_Calendario.Fields("Fecha").Value, 7, 2) & "/" & Mid(bdMySQL_Calendario.Fields("Fecha").Value, 5, 2) & "/" & Mid(bdMySQL_Calendario.Fields("Fecha").Value, 1, 4)))

      ' A 0-0 score skips the scorer lookup because there are no goals to list. Otherwise
      ' WelrodorLio_Ligas_Extranjeras_Goles fills T_DATOS(0) with the local scorer text and
      ' T_DATOS(1) with the visitor scorer text.
      If bdMySQL_Calendario.Fields("ResLoc").Value = 0 And bdMySQL_Calendario.Fields("ResVis").Value = 0 Then
      Else
        '----------------------------------------------------------------------Goleadores resultados
        '' Paso 3. Buscar los GOLEADORES de cada EQUIPO del Encuentro
        WelrodorLio_Ligas_Extranjeras_Goles(iEquCompeticion, iEquCompeticion_BD, bdMySQL_Calendario.Fields("idLoc").Value, bdMySQL_Calendario.Fields("idVis").Value, bdMySQL_Calendario.Fields("idCal").Value)
      End If

      '' Paso 4. Sacar información => nombre alias provisional RESULTADO - EQUIPO RESULTADO
      ' ESTO SI EQUIPO LOCAL Y EQUIPO VISITANTE

      sResultado = sResultado & Trim(bdMySQL_Calendario.Fields("ResLoc").Value) & Chr(13)
      sResultado = sResultado & Trim(bdMySQL_Calendario.Fields("ResVis").Value) & Chr(13)

      ' Alias type 1 is requested for both teams, and nbAli is the short name shown in the team
      ' frames.
      strR = Sacar_Alias_Equipo(1, Trim(bdMySQL_Calendario.Fields("idLoc").Value))
      strV = Sacar_Alias_Equipo(1, Trim(bdMySQL_Calendario.Fields("idVis").Value))

      ' iNroPart counts matches in read order and is the slot index used by every per-match array.
      iNroPart = iNroPart + 1 '<== NÚMERO PARTIDO CARRUSEL
      sFE_Local(iNroPart) = strR.nbAli
      sFE_Visitante(iNroPart) = strV.nbAli

      TX_ResultadoBD_L(iNroPart) = Trim(bdMySQL_Calendario.Fields("ResLoc").Value)
      TX_ResultadoBD_V(iNroPart) = Trim(bdMySQL_Calendario.Fields("ResVis").Value)

      ' Only states 7 and 8 keep the stored score in the result frames; every other state writes a
      ' dash on both sides.
      Select Case bdMySQL_Calendario.Fields("idEstado").Value
        Case 7, 8 ' Si está suspendido o aplazado
        Case Else
          TX_ResultadoBD_L(iNroPart) = "-"
          TX_ResultadoBD_V(iNroPart) = "-"
      End Select

      ' Builds only the log line. State 7 logs nothing; state 0, states 8 and 9, and every other
      ' state each log their own warning with both team names upper-cased.
      sMarcadores = ""
      '' Paso 5. Comprobar si se ha jugado el PARTIDO => SIGUIENTE_PARTIDO
      Select Case bdMySQL_Calendario.Fields("idEstado").Value
        Case 7 ' Suspendido
        Case 8, 9 ' Aplazado
          sMarcadores = "     > Suspendido/Aplazado " & UCase(bdMySQL_Calendario.Fields("nbLoc").Value) & "-" & UCase(bdMySQL_Calendario.Fields("nbVis").Value)
        Case 0 ' No empezado
          sMarcadores = "     > Sin comenzar. COMPROBAR FECHA > " & UCase(bdMySQL_Calendario.Fields("nbLoc").Value) & "-" & UCase(bdMySQL_Calendario.Fields("nbVis").Value)
        Case Else ' En juego
          sMarcadores = "     > En Juego. COMPROBAR RESULTADO > " & UCase(bdMySQL_Calendario.Fields("nbLoc").Value) & "-" & UCase(bdMySQL_Calendario.Fields("nbVis").Value)
      End Select
      If Trim(sMarcadores) <> "" Then
        frmGrafico.lstLog.Items.Add(New addLista(sMarcadores, 0, 77))
        If frmGrafico.lstLog.Items.Count > 1 Then
          frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
        End If
        frmGrafico.lstLog.Refresh()
      End If

      ' T_DATOS(0) becomes the date label. States 8, 9 and 100 take their text from Array_Estados,
      ' and state 7 leaves T_DATOS(0) as it already was. Other states choose by iDia: 0 gives
      ' "Anoche", 1 gives "Hoy (20:45)" for a Hora of "2045", and any other gap gives the day
      ' number plus the month name.
      Select Case bdMySQL_Calendario.Fields("idEstado").Value
        Case 7
        Case 8, 9, 100
          T_DATOS(0) = Array_Estados(bdMySQL_Calendario.Fields("idEstado").Value)
        Case Else
          Select Case iDia
            Case 0 'Anoche
              T_DATOS(0) = "Anoche"
            Case 1 'Hoy
              T_DATOS(0) = "Hoy"
              If Trim(bdMySQL_Calendario.Fields("Hora").Value) <> "" Then
                T_DATOS(0) = T_DATOS(0) & " (" & Mid(bdMySQL_Calendario.Fields("Hora").Value, 1, 2) & ":" & Mid(bdMySQL_Calendario.Fields("Hora").Value, 3, 2) & ")"
              End If
            Case Else
              ' The month number from Fecha indexes T_MESES and is lower-cased, giving text such
              ' as "07 de" followed by the month.
              T_DATOS(0) = Mid(bdMySQL_Calendario.Fields("Fecha").Value, 7, 2) & " de " & LCase(T_MESES(CShort(Mid(bdMySQL_Calendario.Fields("Fecha").Value, 5, 2))))
          End Select
      End Select

      ' States 0, 8 and 9 drop the visitor scorer text, so those matches show nothing on the
      ' visitor line.
      Select Case bdMySQL_Calendario.Fields("idEstado").Value
        Case 0, 8, 9 ' No empezado, aplazado o suspendido
          T_DATOS(1) = ""
        Case Else
      End Select
      ' The "_JUG{n}_L" frame therefore receives the date label, or the local scorers in state 7,
      ' and "_JUG{n}_V" receives the visitor scorer text.
      sF_Local(iNroPart) = T_DATOS(0)
      sF_Visitante(iNroPart) = T_DATOS(1)

      bdMySQL_Calendario.MoveNext()
    Loop
    bdMySQL_Calendario.Close()
    bdMySQL_Calendario = Nothing

    '' PASO 6. Sustituir rótulos Nombre PAÍS/LIGA/JORNADA/RESULTADO
    For Each xSite As Object In appRef.ActiveDocument.TextFrames
      ' Frame names are compared trimmed and upper-cased against "L" plus the league slot plus a
      ' suffix, so one template can carry several leagues in distinct slots.
      Select Case Trim(UCase(xSite.Name))
        Case "L" & Trim(iNroLiga) & "_PAIS"
          xSite.Contents = sPais
        Case "L" & Trim(iNroLiga) & "_LIGA"
          xSite.Contents = sLiga
        Case "L" & Trim(iNroLiga) & "_JORNADA"
          xSite.Contents = "Jornada " & Trim(iEquCompeticion_BD)
        Case "L" & Trim(iNroLiga) & "_RES"
          xSite.Contents = sResultado
      End Select
    Next

    '' Paso 7. Recolocar APUNTES que separan los partidos

    For iColumn = 1 To 10
      '' PASO 5. Rótulos resultados
      For Each xSite As Object In appRef.ActiveDocument.TextFrames
        ' Each column scans every frame once. For each team frame, Width is read after its new
        ' name is written, so the second pass can place the scorer text just after the name.
        Select Case Trim(UCase(xSite.Name))
          Case "L" & Trim(iNroLiga) & "_RES_EQU" & Trim(iColumn) & "_L"
            xSite.Contents = sFE_Local(iColumn)
            ' A slot whose team frame is absent keeps width 0, so its scorer frame sits at iX +
            ' 13.
            XX_Marcadores_L(iColumn) = xSite.Width
          Case "L" & Trim(iNroLiga) & "_RES_EQU" & Trim(iColumn) & "_V"
            xSite.Contents = sFE_Visitante(iColumn)
            XX_Marcadores_V(iColumn) = xSite.Width
          Case "L" & Trim(iNroLiga) & "_RES_JUG" & Trim(iColumn) & "_L"
            xSite.Contents = sF_Local(iColumn)
          Case "L" & Trim(iNroLiga) & "_RES_JUG" & Trim(iColumn) & "_V"
            xSite.Contents = sF_Visitante(iColumn)
          Case "L" & Trim(iNroLiga) & "_RES_RES" & Trim(iColumn) & "_L"
            xSite.Contents = TX_ResultadoBD_L(iColumn)
          Case "L" & Trim(iNroLiga) & "_RES_RES" & Trim(iColumn) & "_V"
            xSite.Contents = TX_ResultadoBD_V(iColumn)
        End Select
      Next

    Next

    frmGrafico.lstLog.Items.Add(New addLista("     Recoloca goleadores", 0, 0))
    If frmGrafico.lstLog.Items.Count > 1 Then
      frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
    End If
    frmGrafico.lstLog.Refresh()
    yIni = 750
        For iColumn = 1 To 10
          '' PASO 5. Rótulos resultados
          For Each xSite As Object In appRef.ActiveDocument.TextFrames
            Select Case Trim(UCase(xSite.Name))
              Case "L" & Trim(iNroLiga) & "_RES_JUG" & Trim(iColumn) & "_L"
                ' The scorer frame's left edge is iX + 13 + the team frame's width; for example,
                ' iX 100 and width 42 give 155.
                xSite.Left = iX + 13 + XX_Marcadores_L(iColumn)
              Case "L" & Trim(iNroLiga) & "_RES_JUG" & Trim(iColumn) & "_V"
                xSite.Left = iX + 13 + XX_Marcadores_V(iColumn)
            End Select
          Next

          yIni = yIni - 18
        Next


  End Sub

  ''' <summary>
  ''' Fills the next-round panel. It reads the following round's matches and splits "Local -
  ''' Visitante" alias lines into two columns, with a heading that shows the first match's date.
  ''' </summary>
  Public Sub WelrodorLio_Grafico_Extranjeras_Proxima_Jornada(ByVal frmGrafico As frmWelrodorLio_EXT, _
                                                        ByVal iSelectedIndex As Short, _
                                                        ByVal iNroLiga As Short)
    '' Paso 8. Resultados de la próxima jornada

    Dim iCompeticion As Integer
    Dim iEquCompeticion As Integer
    Dim iEquCompeticion_BD As Short
    Dim j As Short
    Dim sLocal As Variables_Globales.strEqu
    Dim sVisitante As Variables_Globales.strEqu
    Dim iMedio As Short

    iCompeticion = frmGrafico.lstLigas.Items.Item(iSelectedIndex).indice
    '' Paso 1 bis. Buscar jornada de la próxima jornada
    iEquCompeticion_BD = Sacar_Jornada_Extranjeras_Siguiente(frmGrafico, iCompeticion)

    iEquCompeticion = Variables_Globales.datos_compe(iCompeticion).idCompe

    frmGrafico.lstLog.Items.Add(New addLista("Generando ... Próxima Jornada " & UCase(frmGrafico.lstLigas.Items.Item(iSelectedIndex).nombre), 0, 0))
    frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
    frmGrafico.Refresh()
    sql = "SELECT * "
    sql = sql & " FROM Calendario"
    sql = sql & " WHERE idCompe = " & Trim(iEquCompeticion)
    sql = sql & "   AND Jornada = " & Trim(iEquCompeticion_BD)
    ' nbLoc is added to the sort so matches at the same date and time are listed by local team
    ' name.
    sql = sql & " ORDER BY Fecha, Hora, nbLoc"
    Dim bdMySQL_Calendario As ADODB.Recordset
    bdMySQL_Calendario = New ADODB.Recordset
    bdMySQL_Calendario.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

    j = 0
    ' iMedio is half of iNroPartidos rounded up: 9 gives 9\2 = 4, and since 4*2 ≠ 9 it becomes 5,
    ' so the first 5 lines go to column 1; 10 gives 5. If iNroPartidos is 0, iMedio is 0 and every
    ' line goes to column 2.
    iMedio = iNroPartidos \ 2
    If iMedio * 2 <> iNroPartidos Then
      iMedio = iMedio + 1
    End If

    ' Called before the loop, which then appends to T_DATOS(0) and T_DATOS(1) instead of assigning
    ' them.
    Redimensionar_Array_Datos(2)
    Do While Not bdMySQL_Calendario.EOF
      sLocal = Sacar_Alias_Equipo(1, Trim(bdMySQL_Calendario.Fields("idLoc").Value))
      sVisitante = Sacar_Alias_Equipo(1, Trim(bdMySQL_Calendario.Fields("idVis").Value))
      ' ESTO SI EQUIPO LOCAL Y EQUIPO VISITANTE
      If j = 0 Then
        ' The heading uses only the first row's date, which the ORDER BY makes the earliest.
        T_DATOS(2) = "Próxima jornada: " & Mid(bdMySQL_Calendario.Fields("Fecha").Value, 7, 2) & " de " & LCase(T_MESES(CShort(Mid(bdMySQL_Calendario.Fields("Fecha").Value, 5, 2))))
      End If
      j = j + 1
      ' j is 1-based after the increment, so matches 1 to iMedio fill column 1 and later ones fill
      ' column 2, each line ended by Chr(13).
      If j > iMedio Then
        T_DATOS(1) = T_DATOS(1) & Trim(sLocal.nbAli) & " - " & Trim(sVisitante.nbAli) & Chr(13)
      Else
        T_DATOS(0) = T_DATOS(0) & Trim(sLocal.nbAli) & " - " & Trim(sVisitante.nbAli) & Chr(13)
      End If
      bdMySQL_Calendario.MoveNext()
    Loop
    bdMySQL_Calendario.Close()

    '' PASO 9. Sustituir rótulos LISTA PROXIMA JORNADA
    For Each xSite As Object In appRef.ActiveDocument.TextFrames
      ' "_PROXIMA" receives the heading, and "_PROX_C1" and "_PROX_C2" receive the two columns.
      Select Case Trim(UCase(xSite.Name))
        Case "L" & Trim(iNroLiga) & "_PROXIMA"
          xSite.Contents = T_DATOS(2)
        Case "L" & Trim(iNroLiga) & "_PROX_C1"
          xSite.Contents = T_DATOS(0)
        Case "L" & Trim(iNroLiga) & "_PROX_C2"
          xSite.Contents = T_DATOS(1)
      End Select
    Next

  End Sub

  '' Clasificación
  Public Sub WelrodorLio_Grafico_Extranjeras_Clasificacion(ByVal frmGrafico As frmWelrodorLio_EXT, _
                                                      ByVal iSelectedIndex As Short, _
                                                      ByVal iNroLiga As Short, _
                                                      ByVal iX As Single)

    ' The standings routine recalculates the competition's table, reads it in position order into
    ' one multi-line text per column, and writes each text to its frame. When fewer than 20 teams
    ' are listed, it shrinks the table's rules and moves the scorer frame.
    Dim iCompeticion As Integer
    Dim iEquCompeticion_BD As Short
    Dim iEquCompeticion As Integer

    Dim bdMySQL_Clasificacion As ADODB.Recordset
    Dim iColumn As Integer
    Dim iCol As Integer
    Dim sCelda As String
    Dim iNroPuestos As Short
    Dim iGrafico_Busca  As Integer

    iCompeticion = frmGrafico.lstLigas.Items.Item(iSelectedIndex).indice

    ' Paso 1. Buscar JORNADA (puede que haya más de una con resultados)
    iEquCompeticion_BD = Sacar_Jornada_Extranjeras(frmGrafico, iCompeticion)

    iEquCompeticion = Variables_Globales.datos_compe(iCompeticion).idCompe
    Dim iJornada_Clasificacion As Short
    ' The standings round comes from the competition's JornadaClf, not from the round found by
    ' Sacar_Jornada_Extranjeras.
    iJornada_Clasificacion = Variables_Globales.datos_compe(iCompeticion).JornadaClf

    frmGrafico.lstLog.Items.Add(New addLista("Generando ... Clasificacón " & UCase(frmGrafico.lstLigas.Items.Item(iSelectedIndex).nombre), 0, 0))
    frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
    frmGrafico.Refresh()

    '' 0. TRATAR LA CLASIFICACIÓN DE LA BBDD ==> BB.DD. PARTIDOS Y RESULTADOS
    ' 1. Me evito coger de la tabla de la BBDD la clasificación de fin de carrusel. Ejecuto el ReCalculo de Clasificación desde el código
    ' 2. Actualizo la tabla de la BBDD con la clasificación recalculada
    OE_DLL_Clasificacion = New QUABEFEN.QUABEFEN
    ' The recalculation must finish before the SELECT below so the read sees the updated rows; the
    ' QUABEFEN object is held in OE_DLL_Clasificacion only around this call.
    Calcular_Clasificacion_MySQL(iEquCompeticion, 0)
    OE_DLL_Clasificacion = Nothing
    ' 3. Leo la clasificación normal de la tabla de la BBDD
    sql = "SELECT Puesto "
    ' The alias join takes alias 1 for item type 2; when no alias row exists, the team name is
    ' shown instead.
    sql = sql & ", IFNULL(nbAlias, nbEquipo) as nbAlias"
    sql = sql & ", NPartidosJugados"
    sql = sql & ", NPartidosGanados"
    sql = sql & ", NPartidosEmpatados"
    sql = sql & ", NPartidosPerdidos"
    sql = sql & ", NGolesAFavor"
    sql = sql & ", NGolesEnContra"
    sql = sql & ", NPuntos"
    ' idEquipo and nbEquipo must stay the last two columns, because the copy loop stops at
    ' Fields.Count - 3 and so never sends them to frames.
    sql = sql & ", CLF.idEquipo as idEquipo"
    sql = sql & ", IFNULL(nbEquipo,'') as nbEquipo"
    sql = sql & " FROM ClasificacionFin CLF"
    sql = sql & " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo = CLF.idEquipo"
    sql = sql & " LEFT OUTER JOIN Alias     ALI  ON ALI.idAlias    = 1"
    sql = sql & "                               AND ALI.idTipoItem = 2"
    sql = sql & "                               AND ALI.idItem     = CLF.idEquipo"
    sql = sql & " WHERE idCompe = " & Trim(iEquCompeticion)
    sql = sql & "   AND Jornada = " & Trim(iJornada_Clasificacion)
    sql = sql & " ORDER BY Puesto"
    bdMySQL_Clasificacion = New ADODB.Recordset
    bdMySQL_Clasificacion.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

    ' Redimensiono los arrays con los datos de los resultados - Grafico
    Redimensionar_Array_Datos_CLF(8)

    ' Each T_GRA entry pairs a frame name with the text to place there; entries 0 to 8 follow the
    ' standings columns, and entry 9 holds one separator rule per team.
    ReDim T_GRA(9)
    T_GRA(0).sBuscar = "L" & Trim(iNroLiga) & "_CLF_PTO"
    T_GRA(1).sBuscar = "L" & Trim(iNroLiga) & "_CLF_EQU"
    T_GRA(2).sBuscar = "L" & Trim(iNroLiga) & "_CLF_PJ"
    T_GRA(3).sBuscar = "L" & Trim(iNroLiga) & "_CLF_PG"
    T_GRA(4).sBuscar = "L" & Trim(iNroLiga) & "_CLF_PE"
    T_GRA(5).sBuscar = "L" & Trim(iNroLiga) & "_CLF_PP"
    T_GRA(6).sBuscar = "L" & Trim(iNroLiga) & "_CLF_GF"
    T_GRA(7).sBuscar = "L" & Trim(iNroLiga) & "_CLF_GC"
    T_GRA(8).sBuscar = "L" & Trim(iNroLiga) & "_CLF_PUN"
    T_GRA(9).sBuscar = "L" & Trim(iNroLiga) & "_CLF_HOR"
    For iGrafico_Busca = 0 To 9
      T_GRA(iGrafico_Busca).sCambio = ""
    Next
    ' iNroPuestos counts the rows read, and later drives the height changes.
    iNroPuestos = 0
    Do Until bdMySQL_Clasificacion.EOF
      iNroPuestos = iNroPuestos + 1
      T_GRA(9).sCambio = T_GRA(9).sCambio & "____________________________________________" & Chr(13)
      T_GRA(0).sCambio = T_GRA(0).sCambio & Trim(bdMySQL_Clasificacion.Fields("Puesto").Value) & Chr(13)
      T_GRA(1).sCambio = T_GRA(1).sCambio & ". " & Trim(bdMySQL_Clasificacion.Fields("nbAlias").Value) & Chr(13)
      ' Field positions 2 to 8 (played, won, drawn, lost, goals for, goals against, points) map by
      ' index to T_GRA(2) to T_GRA(8). With 11 columns, Fields.Count - 3 is 8, so reordering or
      ' adding columns in the SELECT changes which frame gets which value.
      For iCol = 2 To bdMySQL_Clasificacion.Fields.Count - 3
        T_GRA(iCol).sCambio = T_GRA(iCol).sCambio & Trim(bdMySQL_Clasificacion.Fields(iCol).Value) & Chr(13)
      Next
      bdMySQL_Clasificacion.MoveNext()
    Loop
    bdMySQL_Clasificacion.Close()
    Dim iX_graf As Integer

    For iGrafico_Busca = 0 To 9
      For Each xSite As Object In appRef.ActiveDocument.TextFrames
        ' Only the first frame with each name is filled; Exit For leaves the frame scan, not the
        ' outer loop.
        If Trim(UCase(xSite.Name)) = Trim(UCase(T_GRA(iGrafico_Busca).sBuscar)) Then
          xSite.Contents = T_GRA(iGrafico_Busca).sCambio
          Exit For
        End If
      Next
    Next


    ' A full table has 20 rows. With fewer, the vertical rules shrink by 9 points per missing row
    ' (18 teams give 189 - 9*2 = 171), the tenth horizontal rule is narrowed to 0.1, and the
    ' scorer frame moves by the same 9 points per missing row.
    If iNroPuestos < 20 Then
      'Omitir la última línea
      frmGrafico.lstLog.Items.Add(New addLista("     Adapta altura clasificación", 0, 0))
      If frmGrafico.lstLog.Items.Count > 1 Then
        frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
      End If
      frmGrafico.lstLog.Refresh()

      ' 2º Obtener el tamaño de la clasificación
      For Each xPoint As Object In appRef.ActiveDocument.PathItems
        ' Matches every path whose first 10 characters equal "L{n}_CLF_VER", so all paths sharing
        ' that prefix are resized.
        If Mid(xPoint.Name, 1, 10) = "L" & Trim(iNroLiga) & "_CLF_VER" Then
          xPoint.Height = 189 - (9 * (20 - iNroPuestos))
        End If
        If xPoint.Name = "L" & Trim(iNroLiga) & "_CLF_HOR10" Then
          xPoint.Width = 0.1
        End If
      Next

      Dim yRankGol As Single
      Dim yRankCla As Single
      Dim yRankSan As Single

      frmGrafico.lstLog.Items.Add(New addLista("     Adapta posición ranking goleadores", 0, 0))
      If frmGrafico.lstLog.Items.Count > 1 Then
        frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
      End If
      frmGrafico.lstLog.Refresh()
      For Each xSite As Object In appRef.ActiveDocument.TextFrames
        Select Case Trim(UCase(xSite.Name))
          Case "L" & Trim(iNroLiga) & "_RKG_GOL"
            ' Only a scorer frame whose Top is at most 355 is moved; its Top is increased by 9
            ' points per missing row.
            If xSite.Top <= 355 Then
              xSite.Top = xSite.Top + (9 * (20 - iNroPuestos))
            End If
        End Select
      Next

    End If

  End Sub

  ''' <summary>
  ''' Builds one match's scorer text, local side in T_DATOS(0) and visitor side in T_DATOS(1). It
  ''' reads goal events (idAccion 1, 3 or 4 with idEstado 0) for match idCal, ordered by half and
  ''' minute.
  ''' </summary>
  Public Sub WelrodorLio_Ligas_Extranjeras_Goles(ByVal iCom As Integer, _
                                            ByVal iJor As Short, _
                                            ByVal iLoc As Integer, _
                                            ByVal iVis As Integer, _
                                            ByVal idCal As Integer)

    Dim bdMySQL_Goles As ADODB.Recordset
    Dim j As Short
    Dim sMinutos As String
    Dim sMin As String
    ' Slots 1 to 99 per side, with index 0 unused, so a hundredth goal for one side would be out
    ' of range.
    Dim sMinutosGol_L(99) As String
    Dim sMinutosGol_V(99) As String
    Dim sJugadores_L(99) As String
    Dim sJugadores_V(99) As String
    Dim I_L As Short
    Dim I_V As Short
    Dim I_GOL As Short
    Dim iInicioPenalti As Integer
    Dim iPos_InicioPenalti As Short

    sql = "SELECT * FROM Carrusel"
    sql = sql & " WHERE idCompe = " & Trim(iCom)
    sql = sql & "   AND idCal = " & Trim(idCal)
    sql = sql & "   AND idAccion IN(1,3,4)"
    sql = sql & "   AND idEstado = 0"
    sql = sql & " ORDER BY Parte, Minuto"
    bdMySQL_Goles = New ADODB.Recordset
    bdMySQL_Goles.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

    ' Both outputs are reset here, which overwrites anything the caller left in them.
    T_DATOS(0) = ""
    T_DATOS(1) = ""
    I_L = 0
    I_V = 0

    For j = 1 To 99
      sMinutosGol_L(j) = ""
      sJugadores_L(j) = ""
      sMinutosGol_V(j) = ""
      sJugadores_V(j) = ""
    Next
    Do While Not bdMySQL_Goles.EOF
      sMin = Trim(bdMySQL_Goles.Fields("Minuto").Value)
      ' Minutes are shown as match minutes. First-half minutes over 45 show as "45", and
      ' second-half minutes have 45 added, so minute 20 of part 2 becomes "65"; other parts keep
      ' the raw minute. Only the first character of Parte is converted, so it must be a digit or
      ' CShort fails.
      Select Case CShort(Mid(bdMySQL_Goles.Fields("Parte").Value, 1, 1))
        Case 1 'Primera parte
          If bdMySQL_Goles.Fields("Minuto").Value > 45 Then
            sMin = "45"
          End If
        Case 2 ' Segunda Parte
          sMin = Trim(bdMySQL_Goles.Fields("Minuto").Value + 45)
      End Select
      ' Solo para los goleadores locales
      If bdMySQL_Goles.Fields("idEquipo").Value = iLoc Then
        I_L = I_L + 1
        sMinutosGol_L(I_L) = sMin
        sJugadores_L(I_L) = Trim(bdMySQL_Goles.Fields("nbJugador").Value)
        ' j is reused here as the position of the "   (P)" suffix. Cutting the suffix off lets the
        ' player's other goals merge with this one below.
        j = InStr(sJugadores_L(I_L), "   (P)")
        If j > 0 Then
          sJugadores_L(I_L) = Mid(sJugadores_L(I_L), 1, j - 1)
        End If
        ' Action 4 adds " p." to the minute and action 3 adds " pp"; action 1 adds nothing.
        Select Case bdMySQL_Goles.Fields("idAccion").Value
          Case 4
            sMinutosGol_L(I_L) = sMinutosGol_L(I_L) & " p."
          Case 3
            sMinutosGol_L(I_L) = sMinutosGol_L(I_L) & " pp"
        End Select
      End If
      ' Solo para los goleadores visitantes
      If bdMySQL_Goles.Fields("idEquipo").Value = iVis Then
        I_V = I_V + 1
        sMinutosGol_V(I_V) = sMin
        sJugadores_V(I_V) = Trim(bdMySQL_Goles.Fields("nbJugador").Value)
        j = InStr(sJugadores_V(I_V), "   (P)")
        If j > 0 Then
          sJugadores_V(I_V) = Mid(sJugadores_V(I_V), 1, j - 1)
        End If
        Select Case bdMySQL_Goles.Fields("idAccion").Value
          Case 4
            sMinutosGol_V(I_V) = sMinutosGol_V(I_V) & " p."
          Case 3
            sMinutosGol_V(I_V) = sMinutosGol_V(I_V) & " pp"
        End Select
      End If
      bdMySQL_Goles.MoveNext()
    Loop

    ' Goals with the same name merge into the first occurrence, and later ones are blanked so they
    ' are skipped. Goals at 10, 30 and 80 give "10 y 30 y 80" and iPos_InicioPenalti reaches 3, so
    ' Replace turns only the first " y " into ", ", giving "Name m. 10, 30 y 80". Names are
    ' compared exactly.
    For iInicioPenalti = 1 To I_L
      If Trim(sJugadores_L(iInicioPenalti)) <> "" Then
        iPos_InicioPenalti = 1
        For j = iInicioPenalti + 1 To I_L
          If sJugadores_L(iInicioPenalti) = sJugadores_L(j) Then
            sJugadores_L(j) = ""
            sMinutosGol_L(iInicioPenalti) = sMinutosGol_L(iInicioPenalti) & " y " & sMinutosGol_L(j)
            iPos_InicioPenalti = iPos_InicioPenalti + 1
          End If
        Next
        If iPos_InicioPenalti > 2 Then
          sMin = Replace(sMinutosGol_L(iInicioPenalti), " y ", ", ", 1, iPos_InicioPenalti - 2)
          sMinutosGol_L(iInicioPenalti) = sMin
        End If
        ' Players are joined with ", " in order of their first goal.
        If Trim(T_DATOS(0)) <> "" Then
          T_DATOS(0) = T_DATOS(0) & ", "
        End If
        T_DATOS(0) = T_DATOS(0) & sJugadores_L(iInicioPenalti) & " m. " & Trim(sMinutosGol_L(iInicioPenalti))
      End If
    Next

    ' The same merging and joining for the visitor side, written into T_DATOS(1).
    For iInicioPenalti = 1 To I_V
      If Trim(sJugadores_V(iInicioPenalti)) <> "" Then
        iPos_InicioPenalti = 1
        For j = iInicioPenalti + 1 To I_V
          If sJugadores_V(iInicioPenalti) = sJugadores_V(j) Then
            sJugadores_V(j) = ""
            sMinutosGol_V(iInicioPenalti) = sMinutosGol_V(iInicioPenalti) & " y " & sMinutosGol_V(j)
            iPos_InicioPenalti = iPos_InicioPenalti + 1
          End If
        Next
        If iPos_InicioPenalti > 2 Then
          sMin = Replace(sMinutosGol_V(iInicioPenalti), " y ", ", ", 1, iPos_InicioPenalti - 2)
          sMinutosGol_V(iInicioPenalti) = sMin
        End If
        If Trim(T_DATOS(1)) <> "" Then
          T_DATOS(1) = T_DATOS(1) & ", "
        End If
        T_DATOS(1) = T_DATOS(1) & sJugadores_V(iInicioPenalti) & " m. " & Trim(sMinutosGol_V(iInicioPenalti))
      End If
    Next

    bdMySQL_Goles.Close()
    bdMySQL_Goles = Nothing

    ' A non-empty list is wrapped in parentheses; a side with no goals stays empty.
    If Trim(T_DATOS(0)) <> "" Then
      T_DATOS(0) = "(" & T_DATOS(0) & ")"
    End If
    If Trim(T_DATOS(1)) <> "" Then
      T_DATOS(1) = "(" & T_DATOS(1) & ")"
    End If

  End Sub

  ''' <summary>
  ''' Rebuilds the same ten frame names and empty buffers that
  ''' WelrodorLio_Grafico_Extranjeras_Clasificacion sets up, for league iNro.
  ''' </summary>
  Public Sub Ini(ByVal iNro As Short)
    Dim iGrafico_Busca As Integer
    Redimensionar_Array_Datos_CLF(8)
    ReDim T_GRA(9)
    T_GRA(0).sBuscar = "L" & Trim(iNro) & "_CLF_PTO"
    T_GRA(1).sBuscar = "L" & Trim(iNro) & "_CLF_EQU"
    T_GRA(2).sBuscar = "L" & Trim(iNro) & "_CLF_PJ"
    T_GRA(3).sBuscar = "L" & Trim(iNro) & "_CLF_PG"
    T_GRA(4).sBuscar = "L" & Trim(iNro) & "_CLF_PE"
    T_GRA(5).sBuscar = "L" & Trim(iNro) & "_CLF_PP"
    T_GRA(6).sBuscar = "L" & Trim(iNro) & "_CLF_GF"
    T_GRA(7).sBuscar = "L" & Trim(iNro) & "_CLF_GC"
    T_GRA(8).sBuscar = "L" & Trim(iNro) & "_CLF_PUN"
    T_GRA(9).sBuscar = "L" & Trim(iNro) & "_CLF_HOR"
    For iGrafico_Busca = 0 To 9
      T_GRA(iGrafico_Busca).sCambio = ""
    Next
  End Sub

  ''' <summary>
  ''' Returns one line listing the competition's team sanctions (item type 2) by points descending,
  ''' for example "A (3 puntos), B (1)". The unit word is added only while the text has no comma
  ''' yet, which in practice means after the first entry. An empty string means there are none; when
  ''' there are any, a log line points to the scorer frame.
  ''' </summary>
  Public Function WelrodorLio_Grafico_Extranjeras_Sanciones(ByVal frmGrafico As frmWelrodorLio_EXT, ByVal iSelectedIndex As Short) As String

    Dim sPuntosDisciplina1 As String
    Dim iCompeticion As Integer
    Dim iEquCompeticion As Integer
    Dim bdMySQL_RankingPuntos As ADODB.Recordset

    iCompeticion = frmGrafico.lstLigas.Items.Item(iSelectedIndex).indice
    iEquCompeticion = Variables_Globales.datos_compe(iCompeticion).idCompe

    frmGrafico.lstLog.Items.Add(New addLista("     Buscando sanciones de equipo", 0, 0))
    If frmGrafico.lstLog.Items.Count > 1 Then
      frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
    End If
    frmGrafico.lstLog.Refresh()

    sql = "SELECT * FROM Sanciones"
    sql = sql & " WHERE idCompe = " & Trim(iEquCompeticion)
    sql = sql & "   AND idTipoItem = 2"
    sql = sql & " ORDER BY Puntos DESC"
    bdMySQL_RankingPuntos = New ADODB.Recordset
    bdMySQL_RankingPuntos.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

    If Not bdMySQL_RankingPuntos.EOF Then
      frmGrafico.lstLog.Items.Add(New addLista("     " & UCase(frmGrafico.lstLigas.Items.Item(iSelectedIndex).nombre) & ". ver caja de textos del ranking de goleadores y sanciones ", 0, 0))
      If frmGrafico.lstLog.Items.Count > 1 Then
        frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
      End If
      frmGrafico.lstLog.Refresh()
    End If

    sPuntosDisciplina1 = ""

    Do While Not bdMySQL_RankingPuntos.EOF
      If Trim(sPuntosDisciplina1) <> "" Then sPuntosDisciplina1 = sPuntosDisciplina1 & ", "
      sPuntosDisciplina1 = sPuntosDisciplina1 & Trim(bdMySQL_RankingPuntos.Fields("Equipo").Value) & " (" & Trim(bdMySQL_RankingPuntos.Fields("Puntos").Value)
      If InStr(sPuntosDisciplina1, ",") = 0 Then sPuntosDisciplina1 = sPuntosDisciplina1 & " puntos"
      sPuntosDisciplina1 = sPuntosDisciplina1 & ")"
      bdMySQL_RankingPuntos.MoveNext()
    Loop
    bdMySQL_RankingPuntos.Close()
    bdMySQL_RankingPuntos = Nothing

    Return sPuntosDisciplina1

  End Function

  ''' <summary>
  ''' Writes the top-scorer line for one league into "L{n}_RKG_GOL". It reads up to four players
  ''' with goals from the competition's statistics file, groups them by goal count, appends any
  ''' sanctions, and then bolds the marker words.
  ''' </summary>
  Public Sub WelrodorLio_Grafico_Extranjeras_Pichici(ByVal frmGrafico As frmWelrodorLio_EXT, _
                                                ByVal iSelectedIndex As Short, _
                                                ByVal iNroLiga As Short)

    Dim sNombre_BB_Goles As String
    Dim bdMySQL_Ranking As ADODB.Recordset

    Dim iCompeticion As Integer
    Dim iEquCompeticion As Integer
    Dim bdMySQL_Ranking_Datos As ADODB.Recordset
    Dim iContador As Short
    Dim iNumero As Short
    Dim iFin As Short
    Dim sNbEquipo As String
    Dim strEquipo As Variables_Globales.strEqu
    Dim sGoleadores As String = ""
    Dim sSancionesijo As String = ""
    Dim iGolesAFavor_Aux As Short
    Dim cMedia As Decimal

    Dim lCamposVacios As Boolean = True

    iCompeticion = frmGrafico.lstLigas.Items.Item(iSelectedIndex).indice
    iEquCompeticion = Variables_Globales.datos_compe(iCompeticion).idCompe

    frmGrafico.lstLog.Items.Add(New addLista("Generando ... Ranking de goleadores " & UCase(frmGrafico.lstLigas.Items(iSelectedIndex).nombre), 0, 0))
    frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
    frmGrafico.Refresh()

    ' The file name is "BE" plus the competition id padded to five digits (id 42 gives "BE00042").
    ' The file is expected as that name plus .mdb, inside a folder of the same name under
    ' Unidad_Servidor & DIR_ESTADISTICAS.
    sNombre_BB_Goles = "BE" & String.Format("{0:00000}", iEquCompeticion)
    ' When the file is missing, sGoleadores stays empty and no sanctions are read, so the frame
    ' below is still cleared and reformatted.
    If Not (My.Computer.FileSystem.FileExists(Unidad_Servidor & DIR_ESTADISTICAS & sNombre_BB_Goles & "\" & sNombre_BB_Goles & ".mdb")) Then
      frmGrafico.lstLog.Items.Add(New addLista("     No existe la BB.DD. de Estadísticas " & Unidad_Servidor & DIR_ESTADISTICAS & sNombre_BB_Goles & "\" & sNombre_BB_Goles & ".mdb", 0, 77))
      frmGrafico.lstLog.TopIndex = frmGrafico.lstLog.Items.Count - 1
      frmGrafico.Refresh()
    Else

      bdADO = New ADOconnection
      ' bdEst holds the opened connection; bdADO is needed only to open it.
      bdEst = bdADO.OpenDatabase(Unidad_Servidor, DIR_ESTADISTICAS & sNombre_BB_Goles & "\", sNombre_BB_Goles, 1, "")
      bdADO = Nothing
      sql = "SELECT * FROM Jugadores"
      sql = sql & " WHERE NMinutosJugados > 0 and NGolesAFavor > 0 "
      ' Most goals come first, and among equal goals, fewer minutes played comes first.
      sql = sql & " ORDER BY NGolesAFavor DESC, NMinutosJugados"
      bdMySQL_Ranking_Datos = New ADODB.Recordset
      bdMySQL_Ranking_Datos.Open(sql, bdEst, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

      iContador = 0
      ' The counter rises before the check, so rows 1 to 4 are used and the fifth row ends the
      ' loop.
      iFin = 4
      sGoleadores = ""
      iGolesAFavor_Aux = 0
      Do While Not bdMySQL_Ranking_Datos.EOF
        iContador = iContador + 1

        If iContador > iFin Then
          Exit Do
        End If

        ' A new goal count starts a group, and ". " separates groups after the first one. "goles:
        ' " and " por partido" appear only in the first group, while iGolesAFavor_Aux is still 0,
        ' giving for example "Con__ 12 goles: A (X, 0.8 por partido), B (Y, 0.6). Con__ 9 C (Z,
        ' 0.5)".
        If iGolesAFavor_Aux <> bdMySQL_Ranking_Datos.Fields("NGolesAFavor").Value Then
          If iGolesAFavor_Aux <> 0 Then
            sGoleadores &= ". "
          End If
          ' "Con__" is a single marker word for WelrodorLio_Ligas_Extranjeras_Pichichi_Negritas,
          ' which replaces it with a bold "Con".
          sGoleadores &= "Con__ " & Trim(bdMySQL_Ranking_Datos.Fields("NGolesAFavor").Value) & " "
          If iGolesAFavor_Aux = 0 Then
            sGoleadores &= "goles: "
          End If
        Else
          sGoleadores &= ", "
        End If

        sGoleadores &= Trim(bdMySQL_Ranking_Datos.Fields("NombreJugador").Value)
        strEquipo = Sacar_Alias_Equipo(1, Trim(bdMySQL_Ranking_Datos.Fields("CodigoEquipo").Value))
        sGoleadores &= " (" & Trim(strEquipo.nbAli)

        ' Goals per match played, rounded to one decimal; 12 goals in 15 matches gives 0.8.
        cMedia = Math.Round(bdMySQL_Ranking_Datos.Fields("NGolesAFavor").Value / bdMySQL_Ranking_Datos.Fields("NPartidosJugados").Value, 1)
        sGoleadores &= ", " & Trim(cMedia)
        If iGolesAFavor_Aux = 0 Then
          sGoleadores &= " por partido"
        End If
        sGoleadores &= ")"

        iGolesAFavor_Aux = bdMySQL_Ranking_Datos.Fields("NGolesAFavor").Value
        bdMySQL_Ranking_Datos.MoveNext()
      Loop

      bdMySQL_Ranking_Datos.Close()
      bdEst.Close()

      sSancionesijo = WelrodorLio_Grafico_Extranjeras_Sanciones(frmGrafico, iSelectedIndex)
      If Trim(sSancionesijo) <> "" Then sGoleadores = sGoleadores & ". Sanciones: " & sSancionesijo
    End If

    For Each xSite As Object In appRef.ActiveDocument.TextFrames
      Select Case Trim(UCase(xSite.Name))
        Case "L" & Trim(iNroLiga) & "_RKG_GOL"
          xSite.Contents = sGoleadores
          ' The whole frame first gets the regular condensed font; the bold pass must come after
          ' this or it would be overwritten.
          xSite.TextRange.CharacterAttributes.TextFont = appRef.TextFonts("Helvetica-Condensed")
      End Select
    Next

    ' Must run after the contents are written, because it finds the "Con__" marker among the
    ' frame's words.
    WelrodorLio_Ligas_Extranjeras_Pichichi_Negritas(iNroLiga)

  End Sub

  ' Rutina que negrita los goleadores y sanciones
  Public Sub WelrodorLio_Ligas_Extranjeras_Pichichi_Negritas(ByVal iNroLiga As Short)

    ' Walks the words of every "L{n}_RKG_GOL" frame. Each "Con__" marker is replaced by "Con" in
    ' the bold font, and the words "goles" and "Sanciones" are set bold; all other words keep
    ' their font.
    For Each xSite As Object In appRef.ActiveDocument.TextFrames
      Select Case Trim(UCase(xSite.Name))
        Case "L" & Trim(iNroLiga) & "_RKG_GOL"
          For Each xTxt As Object In xSite.TextRange.Words
            Select Case xTxt.Contents
              Case "Con__"
                xTxt.Contents = "Con"
                xTxt.CharacterAttributes.TextFont = appRef.TextFonts("Helvetica-Condensed-Bold")
              Case "goles", "Sanciones"
                ' Color negrita para los goles y tambien para las sanciones
                xTxt.CharacterAttributes.TextFont = appRef.TextFonts("Helvetica-Condensed-Bold")
              Case Else
            End Select
          Next

      End Select
    Next

  End Sub

End Module

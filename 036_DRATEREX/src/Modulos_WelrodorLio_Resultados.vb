''' <summary>
''' Builds the results and fixtures graphics for a competition in the active Illustrator document
''' from the Calendario table, either by filling named text frames or by drawing new layers, groups,
''' text and rule lines. The fixed-frame path reads the current and next matchday, formats each
''' match into lines of T_DATOS, and copies them into frames found by name or through T_GRA. The
''' day-by-day path first sorts the matchday's dates into three slots in array_fechas, then draws
''' backgrounds and text that step down the page in the same way. The cross-table path loads a
''' team-by-team match matrix through Resultados_Cuadro and either fills frames or draws cells and
''' result columns. Shared state lives in module-level arrays and globals such as T_DATOS, T_GRA,
''' newLayer, newGroupGral and sql.
''' </summary>
Module Modulos_WelrodorLio_Resultados

    ''' <summary>
    ''' Fills the RESULTADOS and PROXIMOS PARTIDOS frames for one competition. The current and next
    ''' matchday numbers come from the form, and iComUnico picks which frames get the text. For 199
    ''' and 200 both boxes are written; for other codes only the results box is written.
    ''' </summary>
    Sub WelrodorLio_Sacar_Resultados(ByVal frmGrafico As System.Windows.Forms.Form, ByVal iCom As Integer, ByVal iComUnico As Integer)
        Dim ii As Integer

        Dim iJor As Integer
        Dim iJorSig As Integer
        Dim iDia As Integer
        Dim iMes As Integer
        Dim iAno As Integer
        Dim oRs As ADODB.Recordset
        Dim sDatos As String
        Dim oEquL As strEqu
        Dim oEquV As strEqu
        Dim iDia_Semana As Integer
        Dim dFec As Date
        Dim bTodosJugados As Boolean
        Dim sEquiposPendientes As String = ""
        Dim iNroPartidos As Integer
        Dim iComU As Short
        Dim iCajaTexto As Short

        iJor = Sacar_Jornada(frmGrafico, iComUnico)
        iJorSig = Sacar_Jornada_Siguiente(frmGrafico, iComUnico)

        sql = "SELECT * "
        sql = sql & " FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND Jornada = " & Trim(iJor)
        sql = sql & " ORDER BY Fecha, Hora"
        oRs = New ADODB.Recordset
        oRs.Open(sql, bdMySQL)

        bTodosJugados = True
        ' Resets T_DATOS to four empty strings. Index 0 collects every match, index 1 the first
        ' five and index 2 the rest, so a page can split the list over two frames.
        Redimensionar_Array_Datos(3)
        iNroPartidos = 0
        Do While Not oRs.EOF
            oEquL = Sacar_Alias_Equipo(1, Trim(oRs.Fields("idLoc").Value))
            oEquV = Sacar_Alias_Equipo(1, Trim(oRs.Fields("idVis").Value))
            iNroPartidos = iNroPartidos + 1

            ' State 7 is the only case that prints scores. Example: aliases A and B with 2 and 1
            ' give "A, 2; B, 1". An unplayed match gives "A,  ; B,  " with spaces where the scores
            ' go, and the pair is added to sEquiposPendientes.
            If oRs.Fields("idEstado").Value = 7 Then
                sDatos = oEquL.nbAli
                sDatos = sDatos & ", "
                sDatos = sDatos & Trim(oRs.Fields("ResLoc").Value)
                sDatos = sDatos & "; "
                sDatos = sDatos & oEquV.nbAli
                sDatos = sDatos & ", "
                sDatos = sDatos & Trim(oRs.Fields("ResVis").Value)

            Else
                sDatos = oEquL.nbAli
                sDatos = sDatos & ", "
                sDatos = sDatos & " "
                sDatos = sDatos & "; "
                sDatos = sDatos & oEquV.nbAli
                sDatos = sDatos & ", "
                sDatos = sDatos & " "
                bTodosJugados = False
                ' A comma goes in only after the first pending pair, giving for example "A-B,
                ' C-D".
                If Trim(sEquiposPendientes) <> "" Then
                    sEquiposPendientes = sEquiposPendientes & ", "
                End If
                sEquiposPendientes = sEquiposPendientes & oEquL.nbAli & "-" & oEquV.nbAli
            End If

            ' The test runs after the counter is incremented, so matches 1 to 5 land in T_DATOS(1)
            ' and the sixth onward in T_DATOS(2). Every line ends with vbCr.
            If iNroPartidos > 5 Then
                T_DATOS(2) = T_DATOS(2) + sDatos & vbCr
            Else
                T_DATOS(1) = T_DATOS(1) + sDatos & vbCr
            End If

            T_DATOS(0) = T_DATOS(0) + sDatos & vbCr
            oRs.MoveNext()
        Loop
        oRs.Close()
        oRs = Nothing

        ' Maps the competition code either to a T_GRA entry (199 to 27, 200 to 39) or to a box
        ' number 1 to 4 for codes 79 to 82. Any other code leaves both at 0, so the Case Else
        ' branch then looks for frames named RES2B0_1 and RES2B0_2.
        Select Case iComUnico
            Case 199 : iComU = 27
            Case 200 : iComU = 39
            Case 79 : iCajaTexto = 1
            Case 80 : iCajaTexto = 2
            Case 81 : iCajaTexto = 3
            Case 82 : iCajaTexto = 4
        End Select

        'Cargo el texto en los marcos de la Caja RESULTADOS 
        Select Case iComUnico
            Case 199, 200

                ' The inner loop runs once, for iComU only. The first frame whose name equals
                ' sBuscar, compared trimmed and upper-cased, gets the text; later frames with the
                ' same name are left as they are.
                T_GRA(iComU).sCambio = T_DATOS(0)
                For ii = iComU To iComU
                    For Each fraT As Object In appRef.ActiveDocument.TextFrames
                        If Trim(UCase(fraT.Name)) = Trim(UCase(T_GRA(ii).sBuscar)) Then
                            fraT.Contents = T_GRA(ii).sCambio
                            Exit For
                        End If
                    Next
                Next
            Case Else
                ' Frame RES2Bn_1 gets the first five matches and RES2Bn_2 the rest. The loop ends
                ' as soon as the _2 frame is filled.
                For Each fraT As Object In appRef.ActiveDocument.TextFrames
                    Select Case Trim(UCase(fraT.Name))
                        Case "RES2B" & Trim(iCajaTexto) & "_1" : fraT.Contents = T_DATOS(1)
                        Case "RES2B" & Trim(iCajaTexto) & "_2" : fraT.Contents = T_DATOS(2) : Exit For
                    End Select
                Next
        End Select

        ' The second query lists the next matchday's fixtures in the same Fecha, Hora order.
        sql = "SELECT * "
        sql = sql & " FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND Jornada = " & Trim(iJorSig)
        sql = sql & " ORDER BY Fecha, Hora"
        oRs = New ADODB.Recordset
        oRs.Open(sql, bdMySQL)

        ' Only indices 0 and 1 are cleared here. T_DATOS(0) collects the fixture lines and
        ' T_DATOS(1) a parallel day-and-time line for each fixture, so the two frames stay
        ' line-aligned.
        T_DATOS(0) = ""
        T_DATOS(1) = ""
        Do While Not oRs.EOF
            oEquL = Sacar_Alias_Equipo(1, Trim(oRs.Fields("idLoc").Value))
            oEquV = Sacar_Alias_Equipo(1, Trim(oRs.Fields("idVis").Value))

            ' A played match still adds an empty line to T_DATOS(1), keeping that column at one
            ' line per fixture.
            If oRs.Fields("idEstado").Value = 7 Then
                sDatos = oEquL.nbAli
                sDatos = sDatos & ", "
                sDatos = sDatos & Trim(oRs.Fields("ResLoc").Value)
                sDatos = sDatos & " - "
                sDatos = sDatos & oEquV.nbAli
                sDatos = sDatos & ", "
                sDatos = sDatos & Trim(oRs.Fields("ResVis").Value)
                T_DATOS(1) = T_DATOS(1) & vbCr
            Else
                sDatos = oEquL.nbAli
                sDatos = sDatos & " - "
                sDatos = sDatos & oEquV.nbAli
                ' Pongo la fecha
                iDia = Mid(oRs.Fields("Fecha").Value, 7, 2)
                iMes = Mid(oRs.Fields("Fecha").Value, 5, 2)
                iAno = Mid(oRs.Fields("Fecha").Value, 1, 4)
                ' Fecha is read as a YYYYMMDD string: characters 1-4 are the year, 5-6 the month
                ' and 7-8 the day. Weekday with Monday as the first day returns 1 for Monday
                ' through 7 for Sunday, and that value indexes T_DIAS_ABR.
                dFec = New Date(iAno, iMes, iDia)
                iDia_Semana = Weekday(dFec, FirstDayOfWeek.Monday)
                If Trim(oRs.Fields("Hora").Value) = "" Then
                    T_DATOS(1) = T_DATOS(1) + T_DIAS_ABR(iDia_Semana) + vbCr
                Else
                    ' Hora is read as HHMM. For "2130" the line becomes the day abbreviation, a
                    ' dot, then "21:30". An empty Hora leaves just the abbreviation.
                    T_DATOS(1) = T_DATOS(1) + T_DIAS_ABR(iDia_Semana) + "." + Mid(oRs.Fields("Hora").Value, 1, 2) + ":" + Mid(oRs.Fields("Hora").Value, 3) + vbCr
                End If
            End If
            T_DATOS(0) = T_DATOS(0) + sDatos & vbCr

            oRs.MoveNext()
        Loop
        oRs.Close()
        oRs = Nothing

        ' Next-fixture text goes to T_GRA 28 and frames PROX1/PROXFEC1 for 199, or to T_GRA 40 and
        ' PROX2/PROXFEC2 for 200. Other codes write no next-fixture frames.
        Select Case iComUnico
            Case 199 : iComU = 28 : iCajaTexto = 1
            Case 200 : iComU = 40 : iCajaTexto = 2
        End Select


        'Cargo el texto en los marcos de la Caja PROXIMOS PARTIDOS
        Select Case iComUnico
            Case 199, 200


                T_GRA(iComU).sCambio = T_DATOS(0)
                For Each fraT As Object In appRef.ActiveDocument.TextFrames
                    Select Case Trim(UCase(fraT.Name))
                        ' PROXn gets the match list and PROXFECn the day/time column. The loop
                        ' ends once PROXFECn is written.
                        Case "PROX" & Trim(iCajaTexto) : fraT.Contents = T_DATOS(0)
                        Case "PROXFEC" & Trim(iCajaTexto) : fraT.Contents = T_DATOS(1) : Exit For
                    End Select
                Next

        End Select
    End Sub
    ''' <summary>
    ''' Draws the day-by-day results block on a new layer. It sets the column widths and start
    ''' position, fills the date slots, then draws the rules before the text.
    ''' WelrodorLio_Sacar_Resultados_Viernes_Fondos and WelrodorLio_Sacar_Resultados_Viernes_Datos
    ''' both read array_fechas and the global iX and iY, so the slot fill must run first.
    ''' </summary>
    Sub WelrodorLio_Sacar_Resultados_Viernes(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iCom As Integer, ByVal iComUnico As Integer)
        Dim iSep As Short
        Dim iJor As Integer
        Dim sSeparador As String = "______________________________________"

        ' Column widths are 70 for the match, 21 for the time and 43 for the TV channel, 134 in
        ' total. The increX values repeat the first two and are used to offset the column
        ' headings.
        wPAR = 70
        wHOR = 21
        wTV = 43
        increX_PAR = 70
        increX_HOR = 21
        ' Code 199 starts high on the page (iY 552) with a row step of 13 or 11.5, depending on
        ' iProcedencia. Code 200 starts lower, at 193.5, with a step of 10. Any other code, or any
        ' other iProcedencia value, leaves newLayer, increY, iX and iY as they were.
        Select Case iComUnico
            Case 199
                newLayer = appRef.ActiveDocument.Layers.Add
                newLayer.Name = "RESULTADOS 1D"
                Select Case iProcedencia
                    Case OPC_LIGA_DIVISION_1
                        increY = 13
                        iX = 30 : iY = 552.0
                    Case OPC_LIGA_DIVISION_1y2
                        increY = 11.5
                        iX = 30 : iY = 552.0
                End Select
                iSep = 1
            Case 200
                newLayer = appRef.ActiveDocument.Layers.Add
                newLayer.Name = "RESULTADOS 2D"
                increY = 10
                iX = 30 : iY = 193.5
        End Select

        ' Text column x positions are 30 for the match, 101 = 30 + 70 + 1 for the time and 123 =
        ' 101 + 21 + 1 for the TV name, each one unit right of the previous column's end.
        T_COORD_X(0) = 30
        T_COORD_X(1) = 101
        T_COORD_X(2) = 123

        ' WelrodorLio_Sacar_Resultados_Viernes_Fondos adds these widths up to place the vertical
        ' rules. With iX at 30 they fall at 100, 121 and 164.
        T_WIDTH(0) = 70
        T_WIDTH(1) = 21
        T_WIDTH(2) = 43

        iJor = Sacar_Jornada(frmGrafico, iComUnico)

        WelrodorLio_Rellenar_Array_Auxiliar_Fechas(iCom, iJor)

        WelrodorLio_Sacar_Resultados_Viernes_Fondos(frmGrafico, iCom, iComUnico, iJor)

        WelrodorLio_Sacar_Resultados_Viernes_Datos(frmGrafico, iCom, iComUnico, iJor)
    End Sub
    ''' <summary>
    ''' Writes the text for each non-empty date slot: a heading for today and later slots, then one
    ''' frame each for matches, times and TV channels, moving iY down one row per line.
    ''' </summary>
    Sub WelrodorLio_Sacar_Resultados_Viernes_Datos(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iCom As Integer, ByVal iComUnico As Integer, ByVal iJor As Short)
        Dim sHor As String = ""
        Dim sRes_Auxiliar As String
        Dim sPartido As String = ""
        Dim oEquL As strEqu
        Dim oEquV As strEqu
        Dim oRs As ADODB.Recordset
        Dim dFec As Date
        Dim iAno, iMes, iDia As Integer
        Dim iDia_Semana As Short
        Dim bTodosJugados As Boolean
        Dim iX As Single
        Dim iY As Single
        Dim rgTextFrame As Illustrator.TextFrame

        ' Local copies leave the global start point unchanged, so this routine and the backgrounds
        ' routine both begin from the same iX and iY.
        iX = Variables_Globales.iX
        iY = Variables_Globales.iY

        ' Works as a one-time flag: the Hora and Televisión headings are drawn beside the first
        ' slot heading only.
        bTodosJugados = False
        For ii As Short = 0 To 2
            ' Logs each slot's date list and match count, even when the slot is empty.
            frmGrafico.lstLog.Items.Add(New addLista(array_fechas(ii).sFecha & "  " & Trim(array_fechas(ii).iNroPar), 0, 0))
            If Trim(array_fechas(ii).sFecha) <> "" Then
                newGroupGral = newLayer.GroupItems.Add
                ' iDifer holds the slot index itself, so 0 means past dates with no heading, 1
                ' means today and 2 means later dates. The group name follows the slot.
                Select Case array_fechas(ii).iDifer
                    Case 0 : newGroupGral.Name = "AYER" : sPartido = ""
                    Case 1 : newGroupGral.Name = "HOY" : sPartido = "HOY"
                    Case 2 : newGroupGral.Name = "MAÑANA" : sPartido = "MAÑANA"
                End Select
                newGroup = newGroupGral.GroupItems.Add
                newGroup.Name = "partidos_" & Trim(ii)

                If sPartido <> "" Then
                    ' Steps from the previous slot's last text line to the next row. This is
                    ' skipped when the previous slot is empty, so the first heading drawn sits at
                    ' the start point. Example: increY 13 and 4 matches starting at 552 put the
                    ' last line at 513 and the next heading at 500.
                    If ii > 0 Then
                        If array_fechas(ii - 1).iNroPar > 0 Then
                            iY = iY - increY
                        End If
                    End If
                    ' Headings are placed at iX. Hora goes at iX + 73 and Televisión at iX + 94,
                    ' three units into their columns (103 and 124 when iX is 30).
                    rgTextFrame = eps_Crear_Texto(sPartido, 7, "HelveticaNeue-Bold", increY, 0, 0)
                    eps_Color_Texto(rgTextFrame, 0, 104, 159)
                    eps_Mover_Texto(rgTextFrame, Trim(iX), Trim(iY))
                    If bTodosJugados = False Then
                        rgTextFrame = eps_Crear_Texto("Hora", 7, "HelveticaNeue-Bold", increY, 0, 0)
                        eps_Mover_Texto(rgTextFrame, Trim(iX + increX_PAR + 3), Trim(iY))
                        rgTextFrame = eps_Crear_Texto("Televisión", 7, "HelveticaNeue-Bold", increY, 0, 0)
                        eps_Mover_Texto(rgTextFrame, Trim(iX + increX_PAR + increX_HOR + 3), Trim(iY))
                        bTodosJugados = True
                    End If
                    iY = iY - increY
                End If

                ' Fetches the slot's matches together with the TV channel name. An idTV of 0 gives
                ' an empty name, and a missing or non-class-1 channel also comes back empty
                ' through the LEFT JOIN and IFNULL. sFecha is already a quoted, comma-separated
                ' list, so it drops straight into IN(...).
                sql = "SELECT CAL.* "
                sql = sql & ", CASE CAL.idTV "
                sql = sql & "    WHEN 0 THEN ''"
                sql = sql & "    ELSE   IFNULL(nbTV,'')"
                sql = sql & "  END as nbTV"
                sql = sql & " FROM Calendario CAL"
                sql = sql & " LEFT OUTER JOIN Televisiones TV  ON TV.idTV = CAL.idTV"
                sql = sql & "                                 AND TV.idClase = 1"
                sql = sql & " WHERE idCompe = " & Trim(iCom)
                sql = sql & "   AND Jornada = " & Trim(iJor)
                sql = sql & "   AND Fecha IN(" & array_fechas(ii).sFecha & ")"
                sql = sql & " ORDER BY Fecha, Hora"
                oRs = New ADODB.Recordset
                oRs.Open(sql, bdMySQL)

                ' Cleared for each slot, so each slot's three frames hold only its own matches.
                Redimensionar_Array_Datos(3)
                Do While Not oRs.EOF
                    oEquL = Sacar_Alias_Equipo(1, Trim(oRs.Fields("idLoc").Value))
                    oEquV = Sacar_Alias_Equipo(1, Trim(oRs.Fields("idVis").Value))
                    iNroPartidos = iNroPartidos + 1
                    sRes_Auxiliar = ""
                    ' A played match shows scores only when its slot's date list contains
                    ' sFechaGrafico. Only slot 0 can contain it, since that date's difference is
                    ' 0. Everywhere else, played or not, every match is written as "A-B".
                    If oRs.Fields("idEstado").Value = 7 Then
                        If InStr(array_fechas(ii).sFecha, sFechaGrafico) > 0 Then
                            sRes_Auxiliar = oEquL.nbAli
                            sRes_Auxiliar = sRes_Auxiliar & ", "
                            sRes_Auxiliar = sRes_Auxiliar & Trim(oRs.Fields("ResLoc").Value)
                            sRes_Auxiliar = sRes_Auxiliar & "; "
                            sRes_Auxiliar = sRes_Auxiliar & oEquV.nbAli
                            sRes_Auxiliar = sRes_Auxiliar & ", "
                            sRes_Auxiliar = sRes_Auxiliar & Trim(oRs.Fields("ResVis").Value)
                        Else
                            sRes_Auxiliar = oEquL.nbAli
                            sRes_Auxiliar = sRes_Auxiliar & "-"
                            sRes_Auxiliar = sRes_Auxiliar & oEquV.nbAli
                        End If
                    Else
                        sRes_Auxiliar = oEquL.nbAli
                        sRes_Auxiliar = sRes_Auxiliar & "-"
                        sRes_Auxiliar = sRes_Auxiliar & oEquV.nbAli
                    End If
                    T_DATOS(0) = T_DATOS(0) + sRes_Auxiliar & vbCr
                    sHor = ""
                    ' The time is written as "HH.MM", so "2130" becomes "21.30". An empty Hora
                    ' leaves only the day prefix.
                    If Trim(oRs.Fields("Hora").Value) <> "" Then
                        sHor = Mid(oRs.Fields("Hora").Value, 1, 2) & "." & Mid(oRs.Fields("Hora").Value, 3, 2)
                    End If
                    iDia_Semana = 0
                    Dim strFech() As String = Split(array_fechas(ii).sFecha, ",")
                    If strFech.Length > 1 Then
                        ' The weekday is added only to fixtures on the last date of a slot that
                        ' holds two or more dates. Every other row uses T_DIAS_ABR(0). The quotes
                        ' match how WelrodorLio_Rellenar_Array_Auxiliar_Fechas builds the list.
                        If strFech(strFech.Length - 1) = "'" + oRs.Fields("Fecha").Value + "'" Then
                            iDia = Mid(oRs.Fields("Fecha").Value, 7, 2)
                            iMes = Mid(oRs.Fields("Fecha").Value, 5, 2)
                            iAno = Mid(oRs.Fields("Fecha").Value, 1, 4)
                            dFec = New Date(iAno, iMes, iDia)
                            iDia_Semana = Weekday(dFec, FirstDayOfWeek.Monday)
                        End If
                    End If

                    sHor = T_DIAS_ABR(iDia_Semana) + sHor
                    T_DATOS(1) = T_DATOS(1) + sHor & vbCr
                    ' T_DATOS(1) and T_DATOS(2) each get one line per match, so the time and TV
                    ' frames line up with the match frame.
                    T_DATOS(2) = T_DATOS(2) + Trim(oRs.Fields("nbTV").Value) & vbCr
                    oRs.MoveNext()
                Loop
                oRs.Close()
                oRs = Nothing

                ' All of the slot's matches go into one frame at (iX, iY), one line per match.
                rgTextFrame = eps_Crear_Texto(T_DATOS(0), 7, "Helvetica-Condensed", increY, 0, 0)
                eps_Mover_Texto(rgTextFrame, Trim(iX), Trim(iY))

                ' The time and TV columns are skipped for the slot that holds sFechaGrafico, whose
                ' rows carry scores instead.
                If InStr(array_fechas(ii).sFecha, sFechaGrafico) = 0 Then
                    rgTextFrame = eps_Crear_Texto(T_DATOS(1), 7, "Helvetica-Condensed", increY, 0, 1)
                    eps_Mover_Texto(rgTextFrame, T_COORD_X(1), Trim(iY))

                    rgTextFrame = eps_Crear_Texto(T_DATOS(2), 7, "Helvetica-Condensed", increY, 0, 2)
                    eps_Mover_Texto(rgTextFrame, T_COORD_X(2), Trim(iY))
                End If


                ' For increY 13 and 4 matches, the last line of the block sits 39 below the first,
                ' and the next heading adds one more row as a gap.
                ' WelrodorLio_Sacar_Resultados_Viernes_Fondos steps iY the same way, and both
                ' routines must keep doing so for the rules to match the text.
                iY = iY - (increY * (array_fechas(ii).iNroPar - 1))

            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws the rule lines and the header background for the day-by-day block. It steps iY exactly
    ''' as WelrodorLio_Sacar_Resultados_Viernes_Datos does, so every rule lines up with a text row.
    ''' </summary>
    Sub WelrodorLio_Sacar_Resultados_Viernes_Fondos(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iCom As Integer, ByVal iComUnico As Integer, ByVal iJor As Short)
        Dim bFondoBlanco As Boolean = True
        Dim sPartido As String = ""
        Dim iPrime As Boolean
        Dim iXFPar As Single
        Dim iYFPar As Single
        Dim iYFPar_Alto As Single = 0
        Dim iWF As Single = 133
        Dim iSepF As Short = 3
        Dim iIni As Short
        Dim iX As Single
        Dim iY As Single

        iX = Variables_Globales.iX
        iY = Variables_Globales.iY


        iSepF = 3
        iPrime = False
        ' A single FONDOS group holds one subgroup per non-empty slot, named the same way as the
        ' text groups.
        newGroupGral = newLayer.GroupItems.Add
        newGroupGral.Name = "FONDOS"
        For ii As Short = 0 To 2
            frmGrafico.lstLog.Items.Add(New addLista(array_fechas(ii).sFecha & "  " & Trim(array_fechas(ii).iNroPar), 0, 0))

            If Trim(array_fechas(ii).sFecha) <> "" Then
                newGroup = newGroupGral.GroupItems.Add
                Select Case array_fechas(ii).iDifer
                    Case 0 : newGroup.Name = "AYER" : sPartido = ""
                    Case 1 : newGroup.Name = "HOY" : sPartido = "HOY"
                    Case 2 : newGroup.Name = "MAÑANA" : sPartido = "MAÑANA"
                End Select

                If sPartido <> "" Then
                    If ii > 0 Then
                        If array_fechas(ii - 1).iNroPar > 0 Then
                            iY = iY - increY
                        End If
                    End If
                    ' Runs only before the first heading: draws a rectangle behind the Hora and
                    ' Televisión labels. It is 64 wide (wHOR + wTV), starts at iX + wPAR and 3
                    ' above iY, and is one row high. The fifth point repeats the first to close
                    ' the outline.
                    If iPrime = False Then
                        iXFPar = iX + wPAR
                        iYFPar = iY + iSepF
                        iWF = wHOR + wTV
                        'Primer fondo de partidos procedentes de la jornada anterior
                        ReDim T_Array_Barras(4)
                        T_Array_Barras(0) = New Object() {iXFPar, iYFPar}
                        T_Array_Barras(1) = New Object() {iXFPar + iWF, iYFPar}
                        T_Array_Barras(2) = New Object() {iXFPar + iWF, iYFPar - increY}
                        T_Array_Barras(3) = New Object() {iXFPar, iYFPar - increY}
                        T_Array_Barras(4) = New Object() {iXFPar, iYFPar}
                        eps_Crear_Fondo(1, 176, 203, 224, 0, 0, 0, 0, 1, 0)

                    End If
                    'Segundo fondo de partidos con fondo blanco y posterior con fondo rayado
                    If iPrime = False Then
                        iPrime = True
                        ' The first heading's vertical rules start at the heading's top and run
                        ' iNroPar + 1 rows. Later headings start one row lower and run iNroPar
                        ' rows, so both end at the same place. Example: with increY 13, iY 552 and
                        ' 4 matches, the first case runs 555 to 490 and the later case 542 to 490.
                        iYFPar = iY + iSepF
                        iYFPar_Alto = (array_fechas(ii).iNroPar + 1) * increY
                    Else
                        If iPrime = bFondoBlanco Then
                            iYFPar = iY + iSepF - increY
                            iYFPar_Alto = array_fechas(ii).iNroPar * increY
                        End If
                    End If
                    iXFPar = iX
                    ' Draws one vertical rule at the right edge of each column, at iX plus 70, 91
                    ' and 134 (100, 121 and 164 when iX is 30).
                    For jj As Integer = 0 To 2
                        iXFPar = iXFPar + T_WIDTH(jj)
                        ReDim T_Array_Barras(1)
                        T_Array_Barras(0) = New Object() {iXFPar, iYFPar}
                        T_Array_Barras(1) = New Object() {iXFPar, iYFPar - iYFPar_Alto}
                        eps_Crear_Fondo(0, 0, 0, 0, 1, 0, 0, 0, 0.1, 0)
                    Next
                    ' Moves down to the first match row below the heading, as the text routine
                    ' does.
                    iY = iY - increY
                End If
                ' Horizontal rules span all three columns (134 wide) and sit 3 above each row
                ' position. Rows 0 to iNroPar give iNroPar + 1 rules; the top one is skipped for
                ' the slot holding sFechaGrafico. Example: 4 matches, increY 13 and iY 539 put
                ' rules at 542, 529, 516, 503 and 490.
                iXFPar = iX
                iYFPar = iY + iSepF
                iWF = wPAR + wHOR + wTV
                iIni = 0
                If InStr(array_fechas(ii).sFecha, sFechaGrafico) > 0 Then
                    iIni = 1
                End If
                For jj As Short = iIni To array_fechas(ii).iNroPar
                    ReDim T_Array_Barras(1)
                    T_Array_Barras(0) = New Object() {iXFPar, iYFPar - (jj * increY)}
                    T_Array_Barras(1) = New Object() {iXFPar + iWF, iYFPar - (jj * increY)}
                    eps_Crear_Fondo(0, 0, 0, 0, 1, 0, 0, 0, 0.1, 0)
                Next
                ' Same step as the text routine, leaving iY on the slot's last row.
                iY = iY - increY * (array_fechas(ii).iNroPar - 1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Groups the matchday's fixtures by date and sorts each date into three slots relative to
    ''' sFechaGrafico: 0 for that date and earlier, 1 for the next day, 2 for anything later. Each
    ''' slot keeps a quoted, comma-separated date list ready for SQL IN, its slot index and its
    ''' total match count.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Array_Auxiliar_Fechas(ByVal iCom As Integer, ByVal iJor As Short)
        Dim oRs As ADODB.Recordset

        sql = "SELECT Fecha, Count(*) as Total "
        sql = sql & " FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND Jornada = " & Trim(iJor)
        sql = sql & " GROUP BY Fecha"
        sql = sql & " ORDER BY Fecha"
        oRs = New ADODB.Recordset
        oRs.Open(sql, bdMySQL)

        Dim iDifer As Short
        Dim sFecGra As String
        Dim sFecBD As String
        Dim iPos As Short

        ' All three slots are cleared first, so a slot with no dates keeps an empty list and a
        ' count of 0, and the drawing routines skip it.
        For ii As Short = 0 To 2
            array_fechas(ii).sFecha = ""
            array_fechas(ii).iDifer = 0
            array_fechas(ii).iNroPar = 0
        Next
        Do While Not oRs.EOF
            ' Both YYYYMMDD strings are rebuilt as day/month/year text for CDate, which parses
            ' using the current culture, so a day-first date setting is expected.
            sFecGra = Mid(sFechaGrafico, 7, 2) & "/" & Mid(sFechaGrafico, 5, 2) & "/" & Mid(sFechaGrafico, 1, 4)
            sFecBD = Mid(oRs.Fields("Fecha").Value, 7, 2) & "/" & Mid(oRs.Fields("Fecha").Value, 5, 2) & "/" & Mid(oRs.Fields("Fecha").Value, 1, 4)
            iDifer = DateDiff(DateInterval.Day, CDate(sFecGra), CDate(sFecBD))
            ' Example: fixtures one day before the graphic date (3 matches), on it (2), one day
            ' after (4) and three days after (1) give slot 0 with two dates and 5 matches, slot 1
            ' with 4 and slot 2 with 1.
            Select Case iDifer
                Case Is <= 0 : iPos = 0
                Case 1 : iPos = 1
                Case Else : iPos = 2
            End Select
            ' Dates arrive in ascending order, so each slot's list is ordered and its last entry
            ' is its latest date. The text routine relies on this when it picks which rows get a
            ' weekday.
            If Trim(array_fechas(iPos).sFecha) <> "" Then
                array_fechas(iPos).sFecha = array_fechas(iPos).sFecha & ","
            End If
            array_fechas(iPos).sFecha = array_fechas(iPos).sFecha + "'" + oRs.Fields("Fecha").Value + "'"
            array_fechas(iPos).iDifer = iPos
            array_fechas(iPos).iNroPar = array_fechas(iPos).iNroPar + oRs.Fields("Total").Value
            oRs.MoveNext()
        Loop
        oRs.Close()
        oRs = Nothing

    End Sub
    ''' <summary>
    ''' Fills the team-by-team cross table. With bTextFace set, it writes into existing frames
    ''' through T_GRA; otherwise it draws cells and result columns on a new layer and then empties
    ''' those frames. Each column is a visiting team and each line within it a home team, both in
    ''' Resultados_Cuadro's alias order.
    ''' </summary>
    Sub WelrodorLio_Sacar_Resultados_Cuadro(ByVal frmGrafico As System.Windows.Forms.Form, ByVal iCom As Integer)
        Dim iE As Integer
        Dim ii As Integer
        Dim iJ As Integer
        Dim iPos As Integer
        Dim sRes As String
        Dim sRes_Final As String = ""
        Dim iNroEquipos As Short
        Dim iCajaTexto As Integer
        Dim rgTextFrame As Illustrator.TextFrame

        ' Holds the last team index (team count minus 1), or -1 when there are no teams or a
        ' fixture names an unknown team. The per-team loops run from 0 to this value, so -1 runs
        ' none of them.
        iNroEquipos = Resultados_Cuadro(iCom, False)

        'Cargo el texto en los marcos de la Caja RESULTADOS 

        If bTextFace = True Then
            '-------------------------------------------
            ' RELLENO TEXTOS EXISTENTES 
            ' PARTIDOS JUGADOS
            '-------------------------------------------
            Redimensionar_Array_Datos(iNroEquipos)
            ' For each visiting team, writes one line per home team: "p" where the match has state
            ' 7, an empty line otherwise. Line n of every column therefore refers to the same home
            ' team.
            For ii = 0 To iNroEquipos
                sRes = ""
                For ij = 0 To iNroEquipos
                    If datos_partidos(ij, ii).iEst <> 7 Then
                        sRes = sRes & vbCr
                    Else
                        sRes = sRes & "p" & vbCr
                        sRes_Final = sRes_Final & datos_partidos(ij, ii).sRes & vbCr
                    End If
                Next

                datos_equipos(ii).sRes = sRes
            Next

            ' Column strings go into T_GRA from 109 upward, one entry per team. Frames are then
            ' matched by sBuscar across the whole range 109 to 148.
            iCajaTexto = 109
            For jj As Short = 0 To iNroEquipos
                T_GRA(iCajaTexto).sCambio = datos_equipos(jj).sRes
                iCajaTexto = iCajaTexto + 1
            Next

            iCajaTexto = 109
            For ii = iCajaTexto To 148
                For Each fraT As Object In appRef.ActiveDocument.TextFrames
                    If Trim(UCase(fraT.Name)) = Trim(UCase(T_GRA(ii).sBuscar)) Then
                        fraT.Contents = T_GRA(ii).sCambio
                        Exit For
                    End If
                Next
            Next

            '-------------------------------------------
            'RELLENO TEXTOS EXISTENTES 
            ' RESULTADOS
            '-------------------------------------------
            For iE = 0 To (iNroEquipos)
                ' Second pass over the same grid, this time holding the score text for played
                ' matches, written into T_GRA from 149 onward.
                sRes_Final = ""
                For ij = 0 To iNroEquipos
                    If datos_partidos(ij, iE).iEst <> 7 Then
                        sRes_Final = sRes_Final & vbCr
                    Else
                        sRes_Final = sRes_Final & datos_partidos(ij, iE).sRes & vbCr
                    End If
                Next
                datos_equipos(iE).sRes = sRes_Final
            Next
            iCajaTexto = 149
            For jj As Short = 0 To (iNroEquipos)
                If datos_equipos(jj).idEqu <> -1 Then
                    T_GRA(iCajaTexto).sCambio = datos_equipos(jj).sRes
                    iCajaTexto = iCajaTexto + 1
                End If
            Next
            iCajaTexto = 149
            ' Frames for entries 149 to 168 are written whatever the team count.
            For ii = iCajaTexto To 168
                For Each fraT As Object In appRef.ActiveDocument.TextFrames
                    If Trim(UCase(fraT.Name)) = Trim(UCase(T_GRA(ii).sBuscar)) Then
                        fraT.Contents = T_GRA(ii).sCambio
                        Exit For
                    End If
                Next
            Next

        Else
            'AÑADIR UNA CAPA NUEVA
            newLayer = appRef.ActiveDocument.Layers.Add
            newLayer.Name = "Cuadro"
            'AÑADIR UN GRUPO 
            newGroupGral = appRef.ActiveDocument.GroupItems.Add
            newGroupGral.Name = "Resultados"
            newGroup = newGroupGral.GroupItems.Add
            newGroup.Name = "Fondos"
            ' Cells start at x 81.25 and move 16 right per visiting team; rows start at y 570 and
            ' move 13 down per home team. A played match gets a 14 by 12 rectangle. Example:
            ' visitor 2, home 3 gives a cell from (113.25, 531) to (127.25, 519).
            xIni = 81.25
            xIncre = 14
            yIncre = 12
            For iE = 0 To (iNroEquipos)
                yIni = 570
                For iPos = 0 To (iNroEquipos)
                    If datos_partidos(iPos, iE).iEst = 7 Then
                        ReDim T_Array_Barras(4)
                        T_Array_Barras(0) = New Object() {xIni, yIni}
                        T_Array_Barras(1) = New Object() {xIni + xIncre, yIni}
                        T_Array_Barras(2) = New Object() {xIni + xIncre, yIni - yIncre}
                        T_Array_Barras(3) = New Object() {xIni, yIni - yIncre}
                        T_Array_Barras(4) = New Object() {xIni, yIni}
                        eps_Crear_Fondo(1, 120, 162, 189, 0, 0, 0, 0, 1, 0)
                    End If
                    yIni = yIni - 13
                Next
                xIni = xIni + 16
            Next

            '-------------------------------------------
            'Escribe los resultados de los partidos
            '-------------------------------------------
            newGroup = newGroupGral.GroupItems.Add
            newGroup.Name = "Partidos Jugados"
            ' Each column's text starts at x 83 and y 567, which is 1.75 right of and 3 below the
            ' first cell's corner. The value 13 passed to eps_Crear_Texto equals the cell row
            ' step.
            xIni = 83

            For iE = 0 To (iNroEquipos)
                yIni = 567
                sRes_Final = ""
                For iPos = 0 To (iNroEquipos)
                    If datos_partidos(iPos, iE).iEst <> 7 Then
                        sRes_Final = sRes_Final & vbCr
                    Else
                        sRes_Final = sRes_Final & Trim(datos_partidos(iPos, iE).sRes) & vbCr
                    End If
                Next
                rgTextFrame = eps_Crear_Texto(sRes_Final, 8, "Helvetica-Condensed-Bold", 13, 0, 2)
                eps_Mover_Texto(rgTextFrame, Trim(xIni), Trim(yIni))
                xIni = xIni + 16
            Next

            ' Empties the text frames used by the other branch. The 109 to 148 frames also have
            ' CreateOutline called on them.
            iCajaTexto = 109
            For ii = iCajaTexto To 148
                For Each fraT As Object In appRef.ActiveDocument.TextFrames
                    If Trim(UCase(fraT.Name)) = Trim(UCase(T_GRA(ii).sBuscar)) Then
                        fraT.Contents = ""
                        fraT.CreateOutline()
                        Exit For
                    End If
                Next
            Next
            iCajaTexto = 149
            For ii = iCajaTexto To 168
                For Each fraT As Object In appRef.ActiveDocument.TextFrames
                    If Trim(UCase(fraT.Name)) = Trim(UCase(T_GRA(ii).sBuscar)) Then
                        fraT.Contents = ""
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Loads the teams of competition iCom into datos_equipos in alias order, and every fixture
    ''' into datos_partidos(home, visitor); with bFin set, only played fixtures are loaded. Returns
    ''' the index of the last team loaded, or -1 when a fixture names a team not in the list. Both
    ''' arrays must hold at least 100 entries per dimension.
    ''' </summary>
    Function Resultados_Cuadro(ByVal iCom As Integer, ByVal bFin As Boolean) As Short
        Dim iPosL As Integer
        Dim iPosV As Integer
        Dim rsCal As ADODB.Recordset

        ' Resets all 100 teams to id -1 and all 100 by 100 cells to state -1. Later loops read
        ' these values as "no team" and "no fixture".
        Dim ii As Short = 0
        Do
            datos_equipos(ii).idEqu = -1
            datos_equipos(ii).sRes = ""
            ii = ii + 1
        Loop Until ii > 99
        ii = 0
        Do
            Dim ij As Short = 0
            Do
                datos_partidos(ii, ij).iEst = -1
                ij = ij + 1
            Loop Until ij > 99
            ii = ii + 1
        Loop Until ii > 99

        '-------------------------------------------
        'Sacar los equipos en la fase actual
        '-------------------------------------------
        sql = "SELECT TEM.idEquipo, EQU.nbEquipo, IFNULL(ALI.nbAlias,EQU.nbEquipo) as nbAlias"
        sql = sql & " FROM EquiposTemporadas TEM"
        sql = sql & " LEFT OUTER JOIN Alias     ALI  ON ALI.idItem = TEM.idEquipo"
        sql = sql & "                               AND ALI.idTipoItem = 2"
        sql = sql & "                               AND ALI.idAlias    = 1"
        sql = sql & " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo = TEM.idEquipo"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        ' Uses alias 1 of item type 2 when present, else the plain team name. Sorting by it fixes
        ' the row and column order of the table.
        sql = sql & " ORDER BY nbAlias"
        rsCal = New ADODB.Recordset
        rsCal.Open(sql, bdMySQL)

        Dim iPos As Integer
        iPos = -1
        Do While Not rsCal.EOF
            iPos = iPos + 1
            datos_equipos(iPos).idEqu = rsCal.Fields("idEquipo").Value
            datos_equipos(iPos).nbEqu = rsCal.Fields("nbEquipo").Value
            datos_equipos(iPos).nbAli = rsCal.Fields("nbAlias").Value
            rsCal.MoveNext()
        Loop
        rsCal.Close()
        rsCal = Nothing

        '-------------------------------------------
        'Sacar los partidos jugados en la fase actual
        '-------------------------------------------
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        If bFin = True Then
            sql = sql & " AND idEstado = 7"
        End If
        rsCal = New ADODB.Recordset
        rsCal.Open(sql, bdMySQL)

        Do While Not rsCal.EOF
            iPosL = -1
            iPosV = -1
            ' Scans all 100 slots. Unfilled slots have id -1, and if an id appeared twice the
            ' later slot would win.
            For ii = 0 To 99
                If datos_equipos(ii).idEqu = rsCal.Fields("idLoc").Value Then
                    iPosL = ii
                End If
                If datos_equipos(ii).idEqu = rsCal.Fields("idVis").Value Then
                    iPosV = ii
                End If
            Next
            ' A fixture whose home or visiting team is not loaded stops the load with -1 after a
            ' message box. Fixtures stored before it stay in datos_partidos.
            If iPosL = -1 Or iPosV = -1 Then
                MsgBox("ERROR. NO ENCUENTRA UN EQUIPO")
                rsCal.Close()
                rsCal = Nothing
                Resultados_Cuadro = -1
                Exit Function
            End If

            ' A played match stores the "home-visitor" score, so 2 and 1 give "2-1". Otherwise it
            ' stores the day digits, a line break and the month abbreviation indexed by month
            ' number 1 to 12. A repeated home/visitor pair overwrites the earlier one.
            If rsCal.Fields("idEstado").Value = 7 Then
                datos_partidos(iPosL, iPosV).sRes = Trim(rsCal.Fields("ResLoc").Value) & "-" & Trim(rsCal.Fields("ResVis").Value)
            Else
                datos_partidos(iPosL, iPosV).sRes = Mid(rsCal.Fields("Fecha").Value, 7, 2) + vbCr + T_MESES_ABR(CInt(Mid(rsCal.Fields("Fecha").Value, 5, 2)))
            End If
            datos_partidos(iPosL, iPosV).sFec = Trim(rsCal.Fields("Fecha").Value)
            datos_partidos(iPosL, iPosV).iEst = rsCal.Fields("idEstado").Value
            datos_partidos(iPosL, iPosV).sDia = Trim(Mid(rsCal.Fields("Fecha").Value, 7, 2))
            datos_partidos(iPosL, iPosV).sMes = T_MESES_ABR(CInt(Mid(rsCal.Fields("Fecha").Value, 5, 2)))

            rsCal.MoveNext()
        Loop
        rsCal.Close()
        rsCal = Nothing

        ' iPos is the last filled team index (team count minus 1), and -1 when the competition has
        ' no teams.
        Resultados_Cuadro = iPos
    End Function
    ''' <summary>
    ''' ReDim gives iNro + 1 slots, so 3 gives indices 0 to 3. Each slot is set to an empty string
    ''' so that appends start from a known value.
    ''' </summary>
    Sub Redimensionar_Array_Datos(ByVal iNro As Integer)
        ReDim T_DATOS(iNro)
        For ii As Integer = 0 To UBound(T_DATOS)
            T_DATOS(ii) = ""
        Next
    End Sub
    ''' <summary>
    ''' Same as Redimensionar_Array_Datos, but for T_DATOS_CLF.
    ''' </summary>
    Sub Redimensionar_Array_Datos_CLF(ByVal iNro As Integer)
        ReDim T_DATOS_CLF(iNro)
        For ii As Integer = 0 To UBound(T_DATOS_CLF)
            T_DATOS_CLF(ii) = ""
        Next
    End Sub
    ''' <summary>
    ''' Fills a season-opening table for competition 1171: the team aliases go into the two list
    ''' frames and, for each visiting column, the day numbers go into DIA_COLn and the month
    ''' abbreviations into MES_COLn.
    ''' </summary>
    Sub Crear_Cuadro_Inicio_Temporada()
        Dim iE As Integer, iCel As Short
        Dim iRes As Short
        Dim sDat As String = ""
        Dim ii As Integer


        ' If -1 comes back, the per-team loops do nothing and both team list frames receive an
        ' empty string.
        iRes = Resultados_Cuadro(1171, False)
        '-------------------------------------------
        'PARARACOLOCAR EL DIA DE CADA PARTIDO CELDA 
        'PARARACOLOCAR EL MES  DE CADA PARTIDO CELDA 
        '-------------------------------------------

        'TRASLADOS LOS DATOS AL ARRAY DE EQUIPOS
        '-------------------------------------------
        For ii = 0 To iRes
            sDat = ""
            For iE = 0 To iRes
                ' State -1 marks a cell with no fixture. It gets an empty line so that every
                ' column keeps one line per home team.
                If datos_partidos(iE, ii).iEst = -1 Then
                    sDat = sDat & vbCr
                Else
                    sDat = sDat & datos_partidos(iE, ii).sDia & vbCr
                End If
            Next
            datos_equipos(ii).sDia = sDat
        Next
        For ii = 0 To iRes
            sDat = ""
            For iE = 0 To iRes
                If datos_partidos(iE, ii).iEst = -1 Then
                    sDat = sDat & vbCr
                Else
                    sDat = sDat & datos_partidos(iE, ii).sMes & vbCr
                End If
            Next
            datos_equipos(ii).sMes = sDat
        Next

        sDat = ""
        ' Both team list frames get the same alias list, in the same order as the rows and
        ' columns.
        For ii = 0 To iRes
            sDat = sDat & datos_equipos(ii).nbAli & vbCr
        Next

        For Each pp As Object In appRef.ActiveDocument.TextFrames
            Select Case Trim(UCase(pp.Name))
                Case "CUADRO_EQU_LOC", "CUADRO_EQU_VIS" : pp.Contents = sDat
            End Select
        Next

        For iE = 0 To iRes
            ' Frame names count from 1, so team index 0 writes DIA_COL1 and MES_COL1.
            iCel = iE + 1
            For Each pp As Object In appRef.ActiveDocument.TextFrames
                Select Case Trim(UCase(pp.Name))
                    Case "DIA_COL" & Trim(iCel) : pp.Contents = datos_equipos(iE).sDia
                    Case "MES_COL" & Trim(iCel) : pp.Contents = datos_equipos(iE).sMes
                End Select
            Next
        Next
    End Sub
End Module

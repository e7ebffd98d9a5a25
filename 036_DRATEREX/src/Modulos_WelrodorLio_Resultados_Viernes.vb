' Fills a match results and schedule table in the active drawing document from the Calendario
' table, then tidies the template shapes around it. WelrodorLio_Sacar_Resultados_Viernes_Version2
' sets shared layout globals (row step, start position, column widths) for iComUnico 199 or 200,
' finds the round and calls the data routine. That routine reads up to three date groups from
' array_fechas and builds eleven newline-separated column strings in T_DATOS. It writes them into
' text frames named RES{n}_..., sizes the header background and vertical lines, and copies TV logo
' groups row by row onto a new layer. It also records deletion failures in array_bErrorBorrar and,
' for the single-division layout, match counts in array_partidos; Borrar_Logos_Televisiones reads
' both, so it must run after the data routine.
Imports Illustrator

Module Modulos_WelrodorLio_Resultados_Viernes

    ''' <summary>
    ''' Entry point for one table. The globals set here (increY, iX, iY, T_COORD_X, T_WIDTH) are
    ''' read by the data routine, so they must be set before the call at the end. For iComUnico 199
    ''' the row step depends on iProcedencia: 13 for one division, 11.5 when both divisions share
    ''' the page. Table 200 uses 10. Any other iComUnico leaves increY, iX and iY as they were.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Resultados_Viernes_Version2(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iCom As Integer, ByVal iComUnico As Integer)

        Dim iJor As Integer
        Dim iYTitu As Short
        Dim sCadena As String

        sCadena = "______________________________________"

        ' Widths of the match, hour and TV columns; the same 70, 21 and 43 are stored again in
        ' T_WIDTH below.
        wPAR = 70
        wHOR = 21
        wTV = 43

        increX_PAR = 70
        increX_HOR = 21

        Select Case iComUnico

            Case 199

                ' If iProcedencia is neither listed option, table 199 keeps whatever increY, iX
                ' and iY were already set.
                Select Case iProcedencia

                    Case OPC_LIGA_DIVISION_1
                        increY = 13
                        iX = 30
                        iY = 556

                    Case OPC_LIGA_DIVISION_1y2
                        increY = 11.5
                        iX = 30
                        iY = 556

                End Select
                iYTitu = 1

            Case 200
                increY = 10
                iX = 30
                iY = 194

        End Select

        'empezar a sacar datos
        T_COORD_X(0) = 100
        T_COORD_X(1) = 122
        T_COORD_X(2) = 163

        T_WIDTH(0) = 70
        T_WIDTH(1) = 21
        T_WIDTH(2) = 43

        'sacar jornada
        iJor = Sacar_Jornada(frmGrafico, iComUnico)

        'Rellemos el array auxiliar con las 3 fechas
        Call WelrodorLio_Rellenar_Array_Auxiliar_Fechas(iCom, iJor)

        ' The data routine reads array_fechas without querying dates itself, so the fill call
        ' above has to come first.
        Call WelrodorLio_Sacar_Resultados_Viernes_Version2_Datos(frmGrafico, iCom, iComUnico, iJor)

    End Sub

    ''' <summary>
    ''' Local iX and iY hide the globals of the same name and start from the values in
    ''' Variables_Globales. iY does not change while the text is built, so every text frame gets the
    ''' same top and the columns grow through their newline-separated lines. The routine ends with
    ''' logo placement and cleanup of the header background and vertical lines that depend on the
    ''' per-group match counts.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Resultados_Viernes_Version2_Datos(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iCom As Integer, ByVal iComUnico As Integer, ByVal iJor As Short)

        Dim paramT As Short
        Dim iY As Single
        Dim iX As Single
        Dim bPrimera As Boolean
        Dim sFechaMysql_Comparativa_Inicio As String
        Dim sFechaCampo As String
        Dim iIntervTexto As Short
        Dim iPos_Auxiliar As Short
        Dim iAnoAux As Integer
        Dim iMesAux As Integer
        Dim iDiaAux As Integer
        Dim rsPartidos As ADODB.Recordset
        Dim dtFecha_Partido As DateTime
        Dim sPartido As String
        Dim DIFERENCIA As String = ""

        Dim iY_Inicial As Single
        Dim arrayCadenas() As String
        Dim sEquLoc As strEqu
        Dim sEquVis As strEqu
        Dim iPosCadena As Short
        Dim iPri As Short
        Dim iTabla As Short
        Dim strDia_Mes As String = ""
        Dim sFechaParaGrafico As String = ""
        Dim strNombreLogo As String
        Dim Y_Auxiliar As Single

        iY_Inicial = 0

        iX = Variables_Globales.iX
        iY = Variables_Globales.iY

        ' bPrimera makes the Hora and Televisión captions appear only in the first header row
        ' written; later header rows get blank cells instead.
        bPrimera = False

        'redimensionar el array de los datos
        Call Redimensionar_Array_Datos(10)

        iTabla = 0

        ' Walks date groups 0, 1 and 2 in order. A group with a blank sFecha is skipped entirely,
        ' so it adds no rows and no entries to sFechaParaGrafico.
        Do While iTabla <= 2

            If Trim(array_fechas(iTabla).sFecha) <> "" Then

                ' iDifer chooses the header label: 0 gets none, 1 HOY, 2 MAÑANA. DIFERENCIA lives
                ' outside the loop, so any other value would reuse the previous group's label.
                Select Case array_fechas(iTabla).iDifer

                    Case 0
                        'Ayer: Primeras - Segundas
                        DIFERENCIA = ""
                    Case 1
                        DIFERENCIA = "HOY"
                    Case 2
                        DIFERENCIA = "MAÑANA"

                End Select

                'ENGANCHAMOS EL PLUS PLUS
                If DIFERENCIA <> "" Then

                    'hay que poner el PLUS PLUS
                    T_DATOS(0) = T_DATOS(0) + Chr(13)
                    T_DATOS(1) = T_DATOS(1) + Chr(13)
                    T_DATOS(2) = T_DATOS(2) + "   " + Chr(13)
                    T_DATOS(3) = T_DATOS(3) + "   " + Chr(13)
                    T_DATOS(4) = T_DATOS(4) + DIFERENCIA + Chr(13)
                    If Not bPrimera Then
                        T_DATOS(5) = T_DATOS(5) + "Hora" + Chr(13)
                        T_DATOS(6) = T_DATOS(6) + "Televisión" + Chr(13)
                        bPrimera = True
                    Else
                        T_DATOS(5) = T_DATOS(5) + " " + Chr(13)
                        T_DATOS(6) = T_DATOS(6) + " " + Chr(13)
                    End If
                    T_DATOS(7) = T_DATOS(7) + "______________________________________" + Chr(13)

                    T_DATOS(8) = T_DATOS(8) + Chr(13)
                    T_DATOS(9) = T_DATOS(9) + Chr(13)
                    T_DATOS(10) = T_DATOS(10) + Chr(13)
                    ' A header row adds exactly one line to each of the eleven columns and one
                    ' empty entry to sFechaParaGrafico, so the text columns and the logo list stay
                    ' aligned row for row.
                    sFechaParaGrafico = sFechaParaGrafico + ","

                End If

                'hacer la extraccion  y rellenar los array
                sql = "SELECT CAL.* "
                ' nbTV is blanked when idTV is 0 and defaults to empty when the left join finds no
                ' class 1 channel, so later reads of nbTV always get a string.
                sql = sql & ", CASE CAL.idTV "
                sql = sql & "    WHEN 0 THEN ''"
                sql = sql & "    ELSE   IFNULL(nbTV,'')"
                sql = sql & "  END as nbTV"

                sql = sql & " FROM Calendario CAL"

                'TELEVISIONES
                sql = sql & " LEFT OUTER JOIN Televisiones TV  ON TV.idTV = CAL.idTV"
                sql = sql & "                                 AND TV.idClase = 1"


                ' The group's date list is inserted verbatim into IN(...), so sFecha must already
                ' be a comma-separated list in the Fecha column's format. Ordering by Fecha then
                ' Hora fixes the row order that the text columns and the logo positions share.
                sql = sql & " WHERE idCompe = " & Trim(iCom)
                sql = sql & "   AND Jornada = " & Trim(iJor)

                sql = sql & "   AND Fecha IN(" & array_fechas(iTabla).sFecha & ")"

                sql = sql & " ORDER BY Fecha, Hora"

                'resultado del sql
                rsPartidos = New ADODB.Recordset
                ' The recordset is opened on the shared bdMySQL connection and closed once every
                ' row has been read.
                rsPartidos.Open(sql, bdMySQL)

                'recorrer el resultado del sql
                While Not rsPartidos.EOF

                    ' Both sFechaGrafico and Fecha are read as yyyymmdd and rearranged to
                    ' dd/mm/yyyy for CDate. iIntervTexto is the match date minus the graphic date
                    ' in days, so 3 means three days after it.
                    sFechaCampo = Mid(sFechaGrafico, 7, 2) + "/" + Mid(sFechaGrafico, 5, 2) + "/" + Mid(sFechaGrafico, 1, 4)

                    sFechaMysql_Comparativa_Inicio = Mid(rsPartidos.Fields("Fecha").Value, 7, 2) + "/" + Mid(rsPartidos.Fields("Fecha").Value, 5, 2) + "/" + Mid(rsPartidos.Fields("Fecha").Value, 1, 4)
                    'calculamos la diferencia entre los 2 dias 
                    iIntervTexto = DateDiff(DateInterval.Day, CDate(sFechaCampo), CDate(sFechaMysql_Comparativa_Inicio))

                    'sacar el nombre del equipo Local
                    sEquLoc = Sacar_Alias_Equipo(1, Trim(rsPartidos.Fields("idLoc").Value))
                    'sacar el nombre del equipo Visitante
                    sEquVis = Sacar_Alias_Equipo(1, Trim(rsPartidos.Fields("idVis").Value))

                    ' iNroPartidos is a shared counter; it is incremented for each match and is
                    ' not reset in this routine.
                    iNroPartidos = iNroPartidos + 1

                    '========================================================
                    'NOMBRE DEL PARTIDO
                    '========================================================
                    sPartido = ""
                    ' The score is shown only when idEstado is 7 and the graphic date occurs
                    ' within this group's date list, giving for example local alias, 2; visitor
                    ' alias, 1. Otherwise the text is the two aliases joined by a hyphen.
                    If rsPartidos.Fields("idEstado").Value = 7 Then

                        'mostrar marcador
                        If InStr(array_fechas(iTabla).sFecha, sFechaGrafico) > 0 Then

                            sPartido = sEquLoc.nbAli
                            sPartido = sPartido + ", "
                            sPartido = sPartido + Trim(rsPartidos.Fields("ResLoc").Value)
                            sPartido = sPartido + "; "
                            sPartido = sPartido + sEquVis.nbAli
                            sPartido = sPartido + ", "
                            sPartido = sPartido + Trim(rsPartidos.Fields("ResVis").Value)

                        Else

                            sPartido = sEquLoc.nbAli
                            sPartido = sPartido + "-"
                            sPartido = sPartido + sEquVis.nbAli

                        End If

                    Else

                        sPartido = sEquLoc.nbAli
                        sPartido = sPartido + "-"
                        sPartido = sPartido + sEquVis.nbAli

                    End If

                    '========================================================

                    '========================================================
                    'HORA DEL PARTIDO
                    strDia_Mes = ""
                    ' Hora is read as four characters hhmm, so 2100 becomes 21.00. A blank Hora
                    ' leaves only the weekday prefix.
                    If Trim(rsPartidos.Fields("Hora").Value) <> "" Then
                        strDia_Mes = Mid(rsPartidos.Fields("Hora").Value, 1, 2) + "." + Mid(rsPartidos.Fields("Hora").Value, 3, 2)
                    End If
                    '========================================================
                    'DIA DE LA SEMANA
                    iPos_Auxiliar = 0
                    ' A weekday prefix is used only when the group lists more than one date and
                    ' the match is at least three days after the graphic date. In every other case
                    ' iPos_Auxiliar stays 0, and T_DIAS_ABR(0) is prepended instead.
                    arrayCadenas = Split(array_fechas(iTabla).sFecha, ",")

                    'empezar a rellenar los datos
                    If arrayCadenas.Length > 1 Then

                        Select Case iIntervTexto

                            Case Is >= 3

                                'hay fechas posteriores: obtenemos el dia de la semana de la fecha del partido
                                iDiaAux = CInt(Mid(rsPartidos.Fields("Fecha").Value, 7, 2))
                                iMesAux = CInt(Mid(rsPartidos.Fields("Fecha").Value, 5, 2))
                                iAnoAux = CInt(Mid(rsPartidos.Fields("Fecha").Value, 1, 4))
                                dtFecha_Partido = New DateTime(iAnoAux, iMesAux, iDiaAux)

                                '1=lunes, ......, 7=domingo
                                iPos_Auxiliar = Weekday(dtFecha_Partido, FirstDayOfWeek.Monday)

                        End Select

                    End If

                    strDia_Mes = T_DIAS_ABR(iPos_Auxiliar) + strDia_Mes
                    '========================================================

                    'MONTAR PARTIDO, HORA Y televisión
                    Select Case array_fechas(iTabla).iDifer
                        ' Group 0 rows put the match text in column 0 and fill columns 8 to 10
                        ' with the local alias, the visitor alias and either the score or Anoche.
                        ' Groups 1 and 2 put it in column 1 beside the hour and TV columns and
                        ' leave 8 to 10 blank.
                        Case 0 'AYER => PONER CON LA HORA DE ANOCHE
                            'RESULTADO -> SI NO ESTA JUGADO => ANOCHE
                            T_DATOS(0) = T_DATOS(0) + sPartido + Chr(13)
                            T_DATOS(1) = T_DATOS(1) + Chr(13)
                            T_DATOS(2) = T_DATOS(2) + "  " + Chr(13)
                            T_DATOS(3) = T_DATOS(3) + "  " + Chr(13)
                            T_DATOS(8) = T_DATOS(8) + sEquLoc.nbAli + Chr(13)
                            T_DATOS(9) = T_DATOS(9) + sEquVis.nbAli + Chr(13)

                            If rsPartidos.Fields("idEstado").Value = 7 Then
                                T_DATOS(10) = T_DATOS(10) + Trim(rsPartidos.Fields("ResLoc").Value) + " - " + Trim(rsPartidos.Fields("ResVis").Value) + Chr(13)
                            Else
                                T_DATOS(10) = T_DATOS(10) + "Anoche" + Chr(13)
                            End If
                            sFechaParaGrafico = sFechaParaGrafico + ","

                        Case 1, 2 'HOY, MAÑANA 'PONER CON LA HORA NORMAL
                            'RESULTADO ->vacio
                            T_DATOS(0) = T_DATOS(0) + Chr(13)
                            T_DATOS(1) = T_DATOS(1) + sPartido + Chr(13)
                            T_DATOS(2) = T_DATOS(2) + strDia_Mes + Chr(13)

                            'COLOCAR EL NOMBRE DE LA TELEVISION CUANDO SEA NECESARIO
                            Select Case rsPartidos.Fields("idTV").Value
                                ' For these idTV codes the TV cell stays empty and the code is
                                ' pushed to sFechaParaGrafico, so a logo is pasted on that row
                                ' later. Other channels get their name as text and an empty logo
                                ' entry.
                                Case 3, 24, 32, 49, 11, 25 'televisiones con logo
                                    T_DATOS(3) = T_DATOS(3) + Chr(13)
                                    sFechaParaGrafico = sFechaParaGrafico + Trim(rsPartidos.Fields("idTV").Value) + ","
                                Case Else
                                    T_DATOS(3) = T_DATOS(3) + Trim(rsPartidos.Fields("nbTV").Value) + Chr(13)
                                    sFechaParaGrafico = sFechaParaGrafico + ","
                            End Select

                            T_DATOS(8) = T_DATOS(8) + Chr(13)
                            T_DATOS(9) = T_DATOS(9) + Chr(13)
                            T_DATOS(10) = T_DATOS(10) + Chr(13)

                    End Select

                    ' Each match row also appends one line to columns 4 to 7, keeping all eleven
                    ' columns at the same line count.
                    T_DATOS(4) = T_DATOS(4) + " " + Chr(13)
                    T_DATOS(5) = T_DATOS(5) + " " + Chr(13)
                    T_DATOS(6) = T_DATOS(6) + " " + Chr(13)
                    T_DATOS(7) = T_DATOS(7) + "______________________________________" + Chr(13)

                    rsPartidos.MoveNext()
                End While

                rsPartidos.Close()
                rsPartidos = Nothing

            End If
            iTabla = iTabla + 1
        Loop

        '========================================================

        Select Case iComUnico

            ' paramT forms the name prefix RES1 or RES2 for frames and paths; for any other
            ' iComUnico it stays 0.
            Case 199
                paramT = 1

            Case 200
                paramT = 2

        End Select

        ' The eleven entries map one-to-one by position to T_DATOS indices 0 to 10, which the copy
        ' loop below relies on.
        ReDim T_GRA_RES(10)
        T_GRA_RES(0).sBuscar = "RES" + Trim(paramT) + "_FIN_PAR"
        T_GRA_RES(1).sBuscar = "RES" + Trim(paramT) + "_OTR_PAR"
        T_GRA_RES(2).sBuscar = "RES" + Trim(paramT) + "_OTR_HOR"
        T_GRA_RES(3).sBuscar = "RES" + Trim(paramT) + "_OTR_TV"
        T_GRA_RES(4).sBuscar = "RES" + Trim(paramT) + "_CAB_DIA"
        T_GRA_RES(5).sBuscar = "RES" + Trim(paramT) + "_CAB_HOR"
        T_GRA_RES(6).sBuscar = "RES" + Trim(paramT) + "_CAB_TV"
        T_GRA_RES(7).sBuscar = "RES" + Trim(paramT) + "_LIN"

        T_GRA_RES(8).sBuscar = "RES" + Trim(paramT) + "_FIN_PAR_LOC"
        T_GRA_RES(9).sBuscar = "RES" + Trim(paramT) + "_FIN_PAR_VIS"
        T_GRA_RES(10).sBuscar = "RES" + Trim(paramT) + "_FIN_PAR_RES"


        For iPosCadena = 0 To (T_GRA_RES.Length - 1)
            'la parte del plus plus
            T_GRA_RES(iPosCadena).sCambio = T_DATOS(iPosCadena)
        Next

        'ponemos el codigo para el borrado del plus plus (si no lo hay, lo pongo vacio)
        T_GRA_RES(0).sCambio = ""

        ' For each entry only the first text frame whose name matches, ignoring case and outer
        ' spaces, is changed. The line column (index 7) is locked instead of moved; the others get
        ' their top set to iY. An entry with no matching frame is silently skipped.
        For iPosGrafo As Integer = 0 To (T_GRA_RES.Length - 1)

            For Each objFrame As Object In appRef.ActiveDocument.TextFrames

                If Trim(UCase(objFrame.Name)) = Trim(UCase(T_GRA_RES(iPosGrafo).sBuscar)) Then

                    objFrame.Contents = T_GRA_RES(iPosGrafo).sCambio

                    Select Case iPosGrafo

                        Case 7
                            objFrame.locked = True

                        Case Else
                            objFrame.top = iY

                    End Select

                    ' se salta al siguiente campo a cambiar
                    Exit For

                End If

            Next

        Next

        '========================================================
        For iFecha As Integer = 1 To 2

            ' The header background is placed once, as soon as group 1 or group 2 has matches;
            ' Exit For stops a second pass for group 2. Its top is offset by the group 0 rows:
            ' with iY 556, four group 0 matches and increY 13 it is 556 − 52 + 4 = 508, and its
            ' height is one row.
            If array_fechas(iFecha).iNroPar > 0 Then

                '====================================================================
                'PINTAR EL FONDO AZUL PARA LAS CABECERAS
                '====================================================================
                For Each PATH As Object In appRef.ActiveDocument.PathItems

                    If Trim(UCase(PATH.Name)) = "RES" + Trim(paramT) + "_FONDO" Then

                        Try

                            ' increY is compared with exact values, so the 11.5 step of the
                            ' two-division layout takes the Case Else adjustment of 3.
                            Select Case increY
                                Case 10
                                    PATH.TOP = iY - (array_fechas(0).iNroPar * increY) + 1
                                Case 13
                                    PATH.TOP = iY - (array_fechas(0).iNroPar * increY) + 4
                                Case Else
                                    PATH.TOP = iY - (array_fechas(0).iNroPar * increY) + 3
                            End Select
                            PATH.HEIGHT = increY

                        Catch ex As Exception
                            frmGrafico.lstLog.Items.Add(New addLista("Error al colocar el fondo azul de HORA y TV de " + Trim(paramT) + "ª División", 0, 88))
                        End Try

                    End If

                Next

                Exit For

            End If

        Next
        '====================================================================

        'PONER LINEAS VERTICALES DE HORAS Y TVs
        '====================================================================
        If array_fechas(1).iNroPar > 0 Then

            ' The three group 1 lines start at the same offset as the background and span group
            ' 1's matches plus one header row. For example, increY 10 and 5 matches give a height
            ' of 60.
            For iLin As Integer = 1 To 3
                For Each PATH As Object In appRef.ActiveDocument.PathItems

                    If Trim(UCase(PATH.Name)) = "RES" + Trim(paramT) + "_LIN_V_1_" + Trim(iLin) Then

                        Try

                            Select Case increY
                                Case 10
                                    PATH.TOP = iY - (array_fechas(0).iNroPar * increY) + 1
                                Case Else
                                    PATH.TOP = iY - (array_fechas(0).iNroPar * increY) + 3
                            End Select

                            PATH.HEIGHT = (array_fechas(1).iNroPar + 1) * increY

                        Catch ex As Exception
                            frmGrafico.lstLog.Items.Add(New addLista("Error al colocar las lineas verticales de HORAS y TVS de " + Trim(paramT) + "ª División", 0, 88))
                        End Try

                    End If

                Next

            Next

        End If
        '====================================================================


        If array_fechas(2).iNroPar > 0 Then

            For iLin As Integer = 1 To 3


                For Each PATH As Object In appRef.ActiveDocument.PathItems

                    If Trim(UCase(PATH.Name)) = "RES" + Trim(paramT) + "_LIN_V_2_" + Trim(iLin) Then

                        Try

                            ' Group 2 lines start after the group 0 rows and the group 1 block.
                            ' With iY 194, increY 10, three group 0 and two group 1 matches this
                            ' gives 194 − 30 − 40 = 124, so top is 125. When group 1 is empty only
                            ' one row is subtracted.
                            iY_Inicial = iY - (array_fechas(0).iNroPar * increY)

                            If array_fechas(1).iNroPar > 0 Then
                                iY_Inicial = iY_Inicial - ((array_fechas(1).iNroPar + 2) * increY)
                            Else
                                iY_Inicial = iY_Inicial - ((array_fechas(1).iNroPar + 1) * increY)
                            End If

                            Select Case increY
                                Case 10
                                    PATH.TOP = iY_Inicial + 1
                                Case Else
                                    PATH.TOP = iY_Inicial + 3
                            End Select
                            PATH.HEIGHT = array_fechas(2).iNroPar * increY

                        Catch ex As Exception
                            frmGrafico.lstLog.Items.Add(New addLista("Error al colocar las lineas verticales de HORAS y TVS de " + Trim(paramT) + "ª División", 0, 88))
                        End Try

                    End If

                Next

            Next

        End If

        ' iY is reset to a starting position for the logos of each table and layout. For table 199
        ' with an unlisted iProcedencia it keeps the text top.
        Select Case iComUnico

            Case 199

                Select Case iProcedencia

                    Case OPC_LIGA_DIVISION_1
                        iY = 559

                    Case OPC_LIGA_DIVISION_1y2
                        iY = 558.5

                End Select

            Case 200
                iY = 198.5

        End Select

        '========================================================
        'Colocar los logos de las tvs
        '========================================================

        iPri = 0

        ' sFechaParaGrafico has one comma-terminated entry per header or match row, so element k
        ' of the split is row k, plus one trailing empty element. For example, a header followed
        ' by a match with code 24 gives ,24, and splits into an empty element, 24, and an empty
        ' element.
        arrayCadenas = Split(sFechaParaGrafico, ",")

        ' Logos go into a new layer named TELEVISIONES 1D or 2D holding a LOGOS group; each call
        ' adds another such layer.
        newLayer = appRef.ActiveDocument.Layers.Add()
        newLayer.Name = "TELEVISIONES " + Trim(paramT) + "D"
        newGroupGral = newLayer.GroupItems.Add()
        newGroupGral.Name = "LOGOS"

        Dim array_televi As Object
        Dim array_televi_Nombre As Object
        Dim array_suma_resta_Y() As Single
        ' These three arrays are parallel by index. A row's code picks the name of the template
        ' group to copy and a vertical nudge for that logo. Two codes share the same group name.
        array_televi = New Object() {"3", "11", "24", "25", "32", "49"}
        array_televi_Nombre = New Object() {"CANALPLUS1", "TELEDEPORTE", "CUATRO", "LASEXTA", "CANALPLUSLIGA", "CANALPLUS1"}

        ' Nudges default to zero; only the table and layout combinations below change them.
        array_suma_resta_Y = New Single() {0, 0, 0, 0, 0, 0}

        Select Case iComUnico

            Case 199

                Select Case iProcedencia

                    Case OPC_LIGA_DIVISION_1
                        array_suma_resta_Y = New Single() {-3, 0, -3, 0, 0, -3}


                    Case OPC_LIGA_DIVISION_1y2
                        array_suma_resta_Y = New Single() {-3, -3, -3, -3, -0.5, -3}
                End Select

            Case 200
                array_suma_resta_Y = New Single() {-5, -4, -3, -4, -0.5, -5}

        End Select

        ' Every element, empty or not, reaches the row step at the end, so iY moves down one
        ' increY per row and logos land on their own rows.
        For iPosCadena = 0 To arrayCadenas.Length - 1

            If Trim(arrayCadenas(iPosCadena)) <> "" Then


                '====================================================================
                'NOMBRE DEL GRAFICO DEL LOGO DE LA TV
                'sacar el numero de array
                strNombreLogo = ""
                Dim iPri_Nombre As Short = -1
                For iBuscar_Numero_Array As Short = 0 To UBound(array_televi)
                    ' Only codes present in array_televi get a logo. A code with no entry leaves
                    ' iPri_Nombre at −1 and just advances the row.
                    If CInt(array_televi(iBuscar_Numero_Array)) = CInt(arrayCadenas(iPosCadena)) Then
                        iPri_Nombre = iBuscar_Numero_Array
                        strNombreLogo = array_televi_Nombre(iBuscar_Numero_Array)
                        Y_Auxiliar = array_suma_resta_Y(iBuscar_Numero_Array)
                        Exit For
                    End If
                Next
                '====================================================================

                If iPri_Nombre <> -1 Then

                    For Each objGroupItem As Object In appRef.ActiveDocument.GroupItems

                        ' Only the first group whose upper-cased name equals the logo name is
                        ' copied; the GoTo skips the remaining groups but still reaches the row
                        ' step. The copy goes into a new group named PARTIDO plus the element
                        ' index, at the current row plus the nudge, keeping the template's
                        ' horizontal position.
                        Select Case UCase(objGroupItem.NAME)
                            Case strNombreLogo
                                Try
                                    objGroupItem.Selected = True
                                    objGroupItem.Copy()

                                    'CREAMOS EL NUEVO GROUP EN EL LAYER CORRESPONDIENTE
                                    newGroup = newGroupGral.GroupItems.Add()
                                    newGroup.Name = "PARTIDO" + Trim(iPosCadena)
                                    newGroup.Paste()
                                    newGroup.Top = iY + Y_Auxiliar
                                    newGroup.Left = objGroupItem.Left
                                    newGroup.Selected = False

                                Catch ex As Exception
                                    frmGrafico.lstLog.Items.Add(New addLista("Error al copiar y pegar el logo de una TV de " + Trim(paramT) + "ª División", 0, 88))
                                End Try

                                GoTo Siguiente_copiar_logo
                        End Select

                    Next

                End If

            End If

Siguiente_copiar_logo:

            iY = iY - increY

        Next

        '====================================================================
        'Si la alerta grafica esta en blanco escondemos el fondo de la cabecera
        '====================================================================
        If array_fechas(1).iNroPar = 0 And array_fechas(2).iNroPar = 0 Then

            ' With groups 1 and 2 both empty the header background is not needed and is deleted,
            ' and for table 199 the legend frame is emptied while its space is kept. A failed
            ' delete sets array_bErrorBorrar(paramT), which later stops Borrar_Logos_Televisiones
            ' from removing that table's placeholder.
            Select Case iComUnico

                Case 199
                    '====================================================================
                    'borramos la leyenda de la Gol TV (se deja el espacio sin colocar)
                    '====================================================================
                    For Each objFrame As Object In appRef.ActiveDocument.TextFrames

                        Select Case Trim(UCase(objFrame.Name))

                            Case "LEYENDA_GOLT"

                                objFrame.Contents = ""

                                GoTo Salir_borrar
                        End Select

                    Next
Salir_borrar:

            End Select

            For Each PATH As Object In appRef.ActiveDocument.PathItems

                Select Case Trim(UCase(PATH.Name))

                    Case "RES" + Trim(paramT) + "_FONDO"

                        Try
                            PATH.delete()
                        Catch ex As Exception
                            array_bErrorBorrar(paramT) = True
                            frmGrafico.lstLog.Items.Add(New addLista("Error al borrar el fondo azul de HORA y TV de " + Trim(paramT) + "ª División", 0, 88))
                        End Try

                End Select

            Next

        End If

        ' For each of groups 1 and 2 with no matches, the three paths named
        ' RES{n}_LIN_V_{group}_{1..3} are deleted. Failures set the same per-table error flag.
        For iFecha As Integer = 1 To 2

            If array_fechas(iFecha).iNroPar = 0 Then

                For iLin As Integer = 1 To 3

                    For Each PATH As Object In appRef.ActiveDocument.PathItems

                        Select Case Trim(UCase(PATH.Name))


                            Case "RES" + Trim(paramT) + "_LIN_V_" + Trim(iFecha) + "_" + Trim(iLin)

                                Try
                                    PATH.delete()
                                Catch ex As Exception
                                    frmGrafico.lstLog.Items.Add(New addLista("Error al borrar las lineas verticales de HORAS y TVS de " + Trim(paramT) + "ª División", 0, 88))
                                    array_bErrorBorrar(paramT) = True
                                End Try

                        End Select

                    Next

                Next

            End If

        Next

        ' Only the single-division layout copies the three group counts to array_partidos. paramT
        ' is reused as the loop variable here, after its last use as a name prefix.
        If iProcedencia = OPC_LIGA_DIVISION_1 Then
            For paramT = 0 To 2
                array_partidos(paramT) = array_fechas(paramT).iNroPar
            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes the template logo groups and placeholder shapes once the tables have been filled,
    ''' using the flags and counts left by the results routine.
    ''' </summary>
    Public Sub Borrar_Logos_Televisiones(ByVal frmGrafico As frmWelrodorLio_ESP)

        Dim arrayLogo As Object
        Dim iLog As Short
        Dim bError As Boolean
        Dim iDia As Integer

        ' Each listed name is handled in its own pass, and only the first matching group per pass
        ' is deleted. A name listed twice can therefore remove two groups of that name.
        arrayLogo = New Object() {"CANALPLUS1", "TELEDEPORTE", "CUATRO", "LASEXTA", "CANALPLUSLIGA", "CANALPLUS1", "GOLTV"}
        bError = False

        '========================================================
        'borrar los logos
        For iLog = 0 To UBound(arrayLogo)

            'para cada TV
            For Each objGroupItem As Object In appRef.ActiveDocument.GroupItems

                Select Case UCase(objGroupItem.NAME)
                    Case arrayLogo(iLog)
                        'LO BORRAMOS PARA MEJORAR TAMAÑO
                        Try
                            objGroupItem.Selected = True
                            objGroupItem.Delete()
                        Catch ex As Exception
                            frmGrafico.lstLog.Items.Add(New addLista("Error borrar los logos de las TELEVISIONES", 0, 88))
                            bError = True
                        End Try

                        GoTo Siguiente_Borrar
                End Select

            Next

Siguiente_Borrar:

        Next
        '========================================================

        If bError = False Then
            '========================================================
            'BORRAR EL ESPACIO EN BLANCO EN EL CUAL SE COLOCA LA TABLA DE LA CLASIFICACION
            '========================================================
            For iDia = 1 To 2

                ' The placeholders CLF1_FONDO_FALSO and CLF2_FONDO_FALSO are removed only when no
                ' logo deletion failed and that table recorded no deletion error. iDia doubles as
                ' the table number 1 or 2.
                If array_bErrorBorrar(iDia) = False Then

                    For Each PATH As Object In appRef.ActiveDocument.PathItems

                        Select Case Trim(UCase(PATH.Name))
                            Case "CLF" + Trim(iDia) + "_FONDO_FALSO"
                                Try
                                    PATH.delete()
                                Catch ex As Exception
                                    frmGrafico.lstLog.Items.Add(New addLista("Error al borrar los fondos en blanco de las clasificaciones", 0, 88))
                                End Try

                        End Select

                    Next

                End If

            Next
            '========================================================
        End If


        'hay que subir la clasificacion de 1D los 31 pixeles
        If iProcedencia = OPC_LIGA_DIVISION_1 Then
            ' When the single-division table had no matches in groups 1 and 2, its header block
            ' was removed. Adding 31 to top then lifts each group in layer CLASIFICACION_1D into
            ' the freed space. Each group is moved independently, and failures are logged.
            If array_partidos(1) = 0 And array_partidos(2) = 0 Then

                For Each objLayer As Object In appRef.ActiveDocument.Layers

                    Select Case Trim(UCase(objLayer.Name))

                        Case UCase("CLASIFICACION_1D")

                            For Each objGroupItem As Object In objLayer.GroupItems
                                Try
                                    objGroupItem.top = objGroupItem.top + 31
                                Catch ex As Exception
                                    frmGrafico.lstLog.Items.Add(New addLista("Error al mover la clasificación de 1ª División. Layer: CLASIFICACION_1D > " + Trim(objGroupItem.name), 0, 88))
                                End Try
                            Next

                    End Select

                Next

            End If
        End If

    End Sub
End Module

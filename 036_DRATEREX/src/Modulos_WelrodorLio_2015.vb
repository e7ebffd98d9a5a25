' Fills Illustrator templates in the active document (reached through appRef) with match data from
' a DataGridView. WelrodorLio_Preparar_Ficheros copies a template into a per-sport temp folder and
' stores the paths in module-level variables. The fill routines join grid cells with Chr(13) and
' write them into text frames looked up by name. WelrodorLio_Rellenar_Grafico_Resultados builds
' seven parallel column strings for one league, writes them, sets their leading from the line
' count and moves the per-date background boxes. The remaining routines change the font or
' alignment of matching words, or delete page items by name, and most of them swallow Illustrator
' errors silently.
Imports Illustrator
Imports QUABEFEN.Utilidades

Module Modulos_WelrodorLio_2015

#Region "Poner Filas Partidos "
    ''' <summary>
    ''' Stores three paths in module-level variables: sFicheroOri (server original), sFicheroFin
    ''' (graphic on C:) and sFicheroDes (temp copy). With bActPlantilla False it downloads only when
    ''' the original is missing, and a failed download returns False. With True it always tries to
    ''' download, and a failed download only warns. It returns True only after the copy to the temp
    ''' folder succeeds.
    ''' </summary>
    Function WelrodorLio_Preparar_Ficheros(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal sDeporte As String, ByVal bActPlantilla As Boolean)

        Dim sFicDep As String

        sFicDep = sDeporte & "\"

        Dim sFicTemp As String
        ' The "?" in the temp directory constant is replaced by the sport, so each sport gets its
        ' own temp folder, created on C: before anything is copied into it.
        sFicTemp = Replace(DIR_ELRANEX_PLANTILLAS_TEMPORALES_2015, "?", sDeporte)
        Crear_Directorios("c:", sFicTemp)

        ' The ".ai" extension is added to the template name for the original and the temp copy,
        ' but sFicFinal is used as passed.
        sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES_2015 & sFicDep & sFicPlantilla & ".ai"
        sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS_2015 & sFicDep & sFicFinal
        sFicheroDes = "C:" & sFicTemp & sFicPlantilla & ".ai"

        ' In normal mode an existing original is reused and no download is attempted.
        If Not bActPlantilla Then
            If Not My.Computer.FileSystem.FileExists(sFicheroOri) Then
                If Not DescargarPlantillaGrafico(sFicheroOri) Then

                    MsgBox("NO ENCUENTRA LA PLANTILLA PARA ESTE GRÁFICO " & " " & "Y NO SE HA PODIDO DESCARGAR DE INTERNET" & Chr(13) & Chr(13) & sFicheroOri, MsgBoxStyle.Critical, "")
                    Return False
                End If
            End If
        Else
            ' In update mode a failed download does not return; the copy below still uses whatever
            ' file is at sFicheroOri and fails there if there is none.
            If Not DescargarPlantillaGrafico(sFicheroOri) Then
                MsgBox("NO SE HA PODIDO DESCARGAR LA PLANTILLA DE INTERNET " & " " & "PARA ESTE GRÁFICO " & " " & "Y NO SE HA ACTUALIZADO" & Chr(13) & Chr(13) & sFicheroOri, MsgBoxStyle.Critical, "")
            End If

        End If

        Try
            ' Any copy failure, such as a missing source or an unwritable destination, shows the
            ' exception text and makes the function return False.
            FileCopy(sFicheroOri, sFicheroDes)

        Catch ex As Exception
            MsgBox("No se ha podido copiar el archivo " & sFicheroOri & " a " & sFicheroDes & ". Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Writes grid cells into text frames in one of two layouts. Vertical: for each index k, column
    ''' lstColumnDataGrid(k) over rows iRowInico..iRowFinal becomes one value per line in frame
    ''' lstTextFrames(k), so the two arrays are paired by index. Otherwise every cell of every
    ''' column goes into the single frame lstTextFrames(0). Any error ends the routine silently, and
    ''' frames already written stay written.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(ByVal dgv As DataGridView, ByVal iRowInico As Short, ByVal iRowFinal As Short, ByVal bVertical As Boolean, Optional ByVal sTitulo As String = "", Optional ByVal sSeparados As String = "", Optional ByVal lstColumnDataGrid As System.Array = Nothing, Optional ByVal lstTextFrames As System.Array = Nothing)

        Dim cLinea As String
        Dim i As Short
        Dim k As Short

        ' The Select compares bVertical with this True constant, so Case bDatosCorrectos is the
        ' vertical layout and Case Else the single-frame one.
        Const bDatosCorrectos As Boolean = True

        ' Only the upper bound is clamped, e.g. 20 rows and iRowFinal 30 gives 19; if iRowInico is
        ' past iRowFinal the row loop runs zero times and the frame gets an empty string.
        If iRowFinal > (dgv.RowCount - 1) Then
            iRowFinal = CShort(dgv.RowCount - 1)
        End If

        Try

            'CONTENIDO VERTICAL
            Select Case bVertical

                Case bDatosCorrectos
                    For k = 0 To UBound(lstColumnDataGrid, 1)

                        cLinea = ""

                        For i = iRowInico To iRowFinal

                            ' The separator goes before every value except the first, so there is
                            ' no trailing line break.
                            If cLinea <> "" Then
                                cLinea = cLinea & Chr(13)
                            End If

                            ' Blank or whitespace-only cells are written as one space, e.g. cells
                            ' "A", "", "C" give "A", " ", "C" on three lines.
                            If Trim(dgv(lstColumnDataGrid(k), i).Value) = "" Then
                                cLinea = cLinea & " "
                            Else
                                cLinea = cLinea & Trim(dgv(lstColumnDataGrid(k), i).Value)
                            End If

                        Next

                        ' The frame is taken from the active document's TextFrames using the k-th
                        ' entry of lstTextFrames.
                        appRef.ActiveDocument.TextFrames(lstTextFrames(k)).Contents = cLinea

                    Next

                Case Else

                    ' The line starts with sTitulo and gets no line breaks unless sSeparados
                    ' contains them.
                    cLinea = sTitulo

                    For i = iRowInico To iRowFinal

                        For k = 0 To UBound(lstColumnDataGrid, 1)
                            ' sSeparados follows every cell, including the last, e.g. title "T",
                            ' columns a and b, rows 1 and 2, separator ";" gives "Ta1;b1;a2;b2;";
                            ' blank cells add nothing here.
                            cLinea = cLinea & Trim(dgv(lstColumnDataGrid(k), i).Value) & sSeparados
                        Next

                    Next

                    appRef.ActiveDocument.TextFrames(lstTextFrames(0)).Contents = cLinea

            End Select

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Uses the grid only for its row count: writes sValor once per row in the clamped range,
    ''' joined by Chr(13), into frame sBuscar, e.g. rows 0..2 with "x" gives "x", "x", "x" on three
    ''' lines.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_Datagrid_Textos(ByVal dgv As DataGridView, ByVal iRowInico As Short, ByVal iRowFinal As Short, ByVal sValor As String, ByVal sBuscar As String)

        Dim i As Short
        Dim sLinea As String

        sLinea = ""

        ' Same clamp as in the array routine, so the line count never exceeds the grid's rows.
        If iRowFinal > (dgv.RowCount - 1) Then
            iRowFinal = CShort(dgv.RowCount - 1)
        End If

        Try

            For i = iRowInico To iRowFinal

                If sLinea <> "" Then
                    sLinea = sLinea & Chr(13)
                End If

                sLinea = sLinea & sValor

            Next

            appRef.ActiveDocument.TextFrames(sBuscar).Contents = sLinea

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets the whole contents of the frame named sBuscar; a missing frame is ignored.
    ''' WelrodorLio_Rellenar_Grafico_Resultados writes each of its seven columns through this
    ''' routine.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_Textos(ByVal sCambio As String, ByVal sBuscar As String)

        Try
            appRef.ActiveDocument.TextFrames(sBuscar).Contents = sCambio
        Catch ex As Exception
        End Try

    End Sub
    Function WelrodorLio_Get_Texto_Etiqueta(ByVal sBuscar As String) As String

        Return ""

    End Function
    ''' <summary>
    ''' Copies only the Top of frame sBuscar to frame sCambio so both start at the same height; Left
    ''' is not touched.
    ''' </summary>
    Sub Colocar_Datos_Coordenadas(ByVal sBuscar As String, ByVal sCambio As String)
        '--------------------------------------------------------------------------------------
        '   Función: Poner las coordenadas de una capa a otra capa
        '   Fecha: Noviembre 2010
        ' ------------------------------------------------------------------------------------
        Dim dNewPos As Decimal
        Try
            dNewPos = CDec(appRef.ActiveDocument.TextFrames(sBuscar).Top)
            appRef.ActiveDocument.TextFrames(sCambio).Top = CDbl(dNewPos)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Walks the grid rows in order and builds seven parallel strings (home, away, both scores,
    ''' time, date, separator) with one line per entry. Rows dated before sFechaGrafico are played
    ''' matches and rows on or after it are upcoming. Each change of date among upcoming rows adds a
    ''' header line to every column, so rows must be grouped by date or the same date gets several
    ''' headers. The strings then go to the RES&lt;liga&gt;_ frames, followed by leading and
    ''' background placement.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_Resultados(ByVal iDep As Short, ByVal dgv As DataGridView, ByVal sLiga As String, ByVal sTopeSup As String, ByVal sTopeInf As String)
        '--------------------------------------------------------------------------------------
        '   Función: Partidos con resultados
        '   Fecha: Noviembre 2010
        ' ------------------------------------------------------------------------------------
        Dim iPosI As Short
        Dim sFechaAux As String
        Dim sFechaComp As String

        Dim sEquipoL As String = ""
        Dim sEquipoV As String = ""
        Dim sResultadoL As String = ""
        Dim sResultadoV As String = ""
        Dim sHora As String = ""
        Dim sFecha As String = ""
        Dim sSeparacion As String = ""

        Dim iNFecAux As Short
        Dim iNroFechas As Short = 0
        Dim iNroDias As Short = 0

        ' Slots 1 to 5 record, for each date header, the 1-based line on which it sits; slot 0 is
        ' never used.
        Dim T_POS_DIAS(5) As Short
        Dim DFecGrafS As Date
        Dim DFecComp As Date

        Dim sDiaDia As String
        Dim sDiaMes As String
        Dim sDiaAnno As String
        Dim sDiaSemana As String

        For iPosI = 1 To 5
            T_POS_DIAS(iPosI) = 0
        Next iPosI

        ' sFechaGrafico is read as yyyyMMdd digits; any other shape throws here, outside any Try.
        DFecGrafS = New Date(CInt(Mid(sFechaGrafico, 1, 4)), CInt(Mid(sFechaGrafico, 5, 2)), CInt(Mid(sFechaGrafico, 7, 2)))

        sFechaAux = ""

        For iPosI = 0 To dgv.RowCount - 1

            ' The first ten characters of FECHA with the dashes removed, e.g. "2015-03-14 20:45"
            ' gives "20150314". These fixed-width digit strings compare in the same order as the
            ' dates they hold.
            sFechaComp = Replace(Mid(dgv("FECHA", iPosI).Value, 1, 10), "-", "")

            ' A header is considered only when the date differs from the previous row's.
            If sFechaAux <> sFechaComp Then

                Select Case sFechaComp
                    ' Only dates on or after sFechaGrafico get a header line; played dates get
                    ' none.
                    Case Is >= sFechaGrafico

                        Select Case sFechaComp
                            Case Is >= sFechaGrafico

                                ' iNroFechas counts date headers and iNroDias counts every line
                                ' written so far, this header included.
                                iNroFechas = iNroFechas + 1
                                iNroDias = iNroDias + 1

                                ' The array has only five slots, so from the sixth date on the
                                ' warning shows and slot 5 is overwritten with the newest header
                                ' line.
                                If iNroFechas > 5 Then
                                    MsgBox("Jornada con mas de 5 fechas, platilla no preparada para ello. tocala a mano", MsgBoxStyle.Critical)
                                    iNroFechas = 5
                                End If

                                T_POS_DIAS(iNroFechas) = iNroDias

                                ' The header line is blank in every column except the date column,
                                ' which keeps all seven columns on the same line count.
                                sEquipoL = sEquipoL & Chr(13)
                                sEquipoV = sEquipoV & Chr(13)
                                sResultadoL = sResultadoL & " " & Chr(13)
                                sResultadoV = sResultadoV & " " & Chr(13)
                                sHora = sHora & " " & Chr(13)
                                sSeparacion = sSeparacion & " " & Chr(13)

                                DFecComp = New Date(CInt(Mid(sFechaComp, 1, 4)), CInt(Mid(sFechaComp, 5, 2)), CInt(Mid(sFechaComp, 7, 2)))
                                Dim DFecComp2 As TimeSpan = DFecComp - DFecGrafS

                                sDiaDia = Mid(sFechaComp, 7, 2)
                                sDiaMes = Mid(sFechaComp, 5, 2)
                                sDiaAnno = Mid(sFechaComp, 1, 4)
                                ' With Monday as the first day, Weekday gives 1 for Monday up to 7
                                ' for Sunday, e.g. 20150314, a Saturday, gives 6, and that number
                                ' picks the T_DIAS entry.
                                iNFecAux = Weekday(New DateTime(CInt(sDiaAnno), CInt(sDiaMes), CInt(sDiaDia)), FirstDayOfWeek.Monday)
                                sDiaSemana = Mid(sFechaComp, 7, 2)
                                ' The header text is the upper-cased T_DIAS entry, a space, and
                                ' the two day digits from positions 7 and 8, e.g. "14".
                                sFecha = sFecha & UCase(T_DIAS(iNFecAux)) & " " & sDiaSemana & Chr(13)

                        End Select

                End Select

            End If

            ' Counts one line per grid row that adds text, on top of the header lines counted
            ' above; the total picks the leading.
            If Not (sFechaComp < sFechaGrafico AndAlso Trim(dgv("EQUL", iPosI).Value) = "") Then
                iNroDias = iNroDias + 1
            End If

            Select Case sFechaComp
                ' A played row without a home team is skipped in all seven columns at once, so the
                ' columns stay level.
                Case Is < sFechaGrafico

                    If Trim(dgv("EQUL", iPosI).Value) <> "" Then
                        sEquipoL = sEquipoL & dgv("EQUL", iPosI).Value & Chr(13)
                        sEquipoV = sEquipoV & dgv("EQUV", iPosI).Value & Chr(13)
                        sResultadoL = sResultadoL & dgv("RESL", iPosI).Value & Chr(13)
                        sResultadoV = sResultadoV & dgv("RESV", iPosI).Value & Chr(13)

                        ' Only played matches get "|" in the separator column; upcoming rows and
                        ' headers get a space.
                        sSeparacion = sSeparacion & "|" & Chr(13)
                        sHora = sHora & " " & Chr(13)
                        sFecha = sFecha & " " & Chr(13)

                    End If

                Case Is >= sFechaGrafico

                    ' Upcoming rows are always written, even with blank teams, matching the
                    ' unconditional line count above.
                    sEquipoL = sEquipoL & dgv("EQUL", iPosI).Value & Chr(13)
                    sEquipoV = sEquipoV & dgv("EQUV", iPosI).Value & Chr(13)
                    sResultadoL = sResultadoL & " " & Chr(13)
                    sResultadoV = sResultadoV & " " & Chr(13)
                    sSeparacion = sSeparacion & " " & Chr(13)

                    ' ESTADO is trimmed and upper-cased, so any casing of "postponed" shows
                    ' "SUSP." in place of the kick-off time.
                    If UCase(Trim(dgv("ESTADO", iPosI).Value)) = "POSTPONED" Then
                        sHora = sHora & "SUSP." & Chr(13)
                        sFecha = sFecha & " " & Chr(13)
                    Else
                        ' Characters 12 to 16 of FECHA are the time, e.g. "2015-03-14 20:45:00"
                        ' gives "20:45".
                        sHora = sHora & Mid(dgv("FECHA", iPosI).Value, 12, 5) & Chr(13)
                        sFecha = sFecha & " " & Chr(13)
                    End If

            End Select

            ' Remembers this row's date so the next row can tell whether a new header is needed.
            sFechaAux = sFechaComp

        Next

        ' Frame names are "RES", the trimmed league and a suffix, e.g. sLiga "2" gives
        ' "RES2_EQUL".
        WelrodorLio_Rellenar_Grafico_Textos(sEquipoL, "RES" & Trim(sLiga) & "_EQUL")
        WelrodorLio_Rellenar_Grafico_Textos(sEquipoV, "RES" & Trim(sLiga) & "_EQUV")
        WelrodorLio_Rellenar_Grafico_Textos(sResultadoL, "RES" & Trim(sLiga) & "_RESL")
        WelrodorLio_Rellenar_Grafico_Textos(sResultadoV, "RES" & Trim(sLiga) & "_RESV")
        WelrodorLio_Rellenar_Grafico_Textos(sHora, "RES" & Trim(sLiga) & "_HOR")
        WelrodorLio_Rellenar_Grafico_Textos(sFecha, "RES" & Trim(sLiga) & "_FEC")
        WelrodorLio_Rellenar_Grafico_Textos(sSeparacion, "RES" & Trim(sLiga) & "_SEP")

        ' Order matters: the leading needs the final line count, and the backgrounds read the
        ' leading back from the _EQUL frame, so they must be placed after it is set.
        WelrodorLio_Cambiar_Leading_Textos(iDep, sLiga, iNroDias, sTopeSup, sTopeInf)
        WelrodorLio_Posicionar_Fondos(sLiga, iNroFechas, T_POS_DIAS)

    End Sub
    ''' <summary>
    ''' Takes one leading from the table and applies it to all seven columns, so parallel lines stay
    ''' at the same height.
    ''' </summary>
    Sub WelrodorLio_Cambiar_Leading_Textos(ByVal iDep As Short, ByVal sLiga As String, ByVal iNroLineas As Short, ByVal sTopeSup As String, ByVal sTopeInf As String)

        Dim dLeading As Decimal

        Try
            dLeading = WelrodorLio_Asignar_Leading_Textos(iDep, sLiga, iNroLineas, sTopeSup, sTopeInf)

            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_EQUL", dLeading)
            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_EQUV", dLeading)
            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_RESL", dLeading)
            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_RESV", dLeading)
            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_FEC", dLeading)
            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_HOR", dLeading)
            WelrodorLio_Poner_Leading("RES" & Trim(sLiga) & "_SEP", dLeading)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets the leading of the frame's whole text range; errors are caught per frame, so one
    ''' missing frame does not stop the others.
    ''' </summary>
    Private Sub WelrodorLio_Poner_Leading(ByVal sFrame As String, ByVal dLeading As Decimal)

        Try
            appRef.ActiveDocument.TextFrames(sFrame).TextRange.CharacterAttributes.Leading = CDbl(dLeading)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Deletes the background boxes RES&lt;liga&gt;_FONDO(n) beyond the number of dates, then moves
    ''' each remaining box to its date header's line. The Top of a box is the Top of the _EQUL frame
    ''' minus leading × (header line − 1), e.g. top 500, leading 10 and T_POS_DIAS(2)=5 give 460.
    ''' Every box gets the Left of RES_TOPE_INF, or 142 when that item is not found.
    ''' </summary>
    Sub WelrodorLio_Posicionar_Fondos(ByVal sLiga As String, ByVal iNroDias As Short, ByVal T_POS_DIAS As System.Array)

        Dim dPosTopeS As Decimal
        Dim dPosLeft As Decimal
        Dim iPosI As Short
        Dim dPosFonds As Decimal = 10

        Try

            ' With 5 dates the range 6 to 5 is empty and nothing is deleted; with 0 dates all five
            ' are deleted and the loop below does not run.
            PrivoTor_Quitar_Fondos("RES" & Trim(sLiga) & "_FONDO", CShort(iNroDias + 1), 5)
            dPosTopeS = CDec(appRef.ActiveDocument.TextFrames("RES" & Trim(sLiga) & "_EQUL").Top)

            ' The starting value of 10 is replaced by the leading just applied to the home-team
            ' frame.
            dPosFonds = CDec(appRef.ActiveDocument.TextFrames("RES" & Trim(sLiga) & "_EQUL").TextRange.CharacterAttributes.Leading)

            Try
                dPosLeft = CDec(appRef.ActiveDocument.PathItems("RES_TOPE_INF").Left)
            Catch ex As Exception
                dPosLeft = CDec(142)
            End Try


            For iPosI = 1 To iNroDias

                ' T_POS_DIAS is indexed late-bound from 1, matching the slots filled by the
                ' results routine.
                appRef.ActiveDocument.PathItems("RES" & Trim(sLiga) & "_FONDO" & Trim(CStr(iPosI))).Top = dPosTopeS - (dPosFonds * (T_POS_DIAS(iPosI) - 1))

                ' A failed Left move shows the exception but the loop goes on with the next box.
                Try
                    appRef.ActiveDocument.PathItems("RES" & Trim(sLiga) & "_FONDO" & Trim(CStr(iPosI))).Left = CDbl(dPosLeft)

                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try


            Next


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the path items named sBuscar followed by each index from indiceIni to indiceFin,
    ''' e.g. "RES1_FONDO", 3, 5 deletes RES1_FONDO3 to RES1_FONDO5. A single Try covers the loop, so
    ''' the first missing item stops the deletions after it.
    ''' </summary>
    Sub PrivoTor_Quitar_Fondos(ByVal sBuscar As String, ByVal indiceIni As Short, ByVal indiceFin As Short)
        '--------------------------------------------------------------------------------------
        '   Función: Quitar fondos
        '   Fecha: Noviembre 2010
        ' ------------------------------------------------------------------------------------
        Dim iPosI As Short

        Try

            For iPosI = indiceIni To indiceFin
                appRef.ActiveDocument.PathItems(sBuscar & Trim(CStr(iPosI))).Delete()
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets each box sFondoCambiar(n) in the range to a height of the reference frame's leading ×
    ''' iNroLineas, e.g. leading 8.6 and 3 lines give 25.8.
    ''' </summary>
    Sub WelrodorLio_Cambia_Alto_Fondos_Lineas(ByVal sTextoInterLineado As String, ByVal sFondoCambiar As String, ByVal iNroLineas As Short, ByVal indiceInico As Short, ByVal indiceFinal As Short)

        Dim iPosI As Short
        Dim dLeading As Decimal

        Try

            dLeading = CDec(appRef.ActiveDocument.TextFrames(sTextoInterLineado).TextRange.CharacterAttributes.Leading)

            For iPosI = indiceInico To indiceFinal
                appRef.ActiveDocument.PathItems(sFondoCambiar & Trim(CStr(iPosI))).Height = CDbl(dLeading * iNroLineas)
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Table lookup of leading by sport code, league and line count. Within a table a larger line
    ''' count gets a smaller leading, so the block height stays close, e.g. 15 × 7.9 = 118.5 and 8 ×
    ''' 14 = 112. Any combination not listed returns 10.
    ''' </summary>
    Function WelrodorLio_Asignar_Leading_Textos(ByVal iDep As Short, ByVal sLiga As String, ByVal iNroLineas As Short, ByVal sTopeSup As String, ByVal sTopeInf As String) As Decimal

        Dim dLeading As Decimal
        dLeading = CDec(10)

        Select Case iDep

            Case 1

                Select Case sLiga
                    Case "1"
                        Select Case iNroLineas
                            Case 15
                                dLeading = 7.9
                            Case 14
                                dLeading = 8.6
                            Case 13
                                dLeading = 9.3
                            Case 12
                                dLeading = 10.2
                            Case 11
                                dLeading = 11.2
                            Case 10
                                dLeading = 12.4
                            Case 9
                                dLeading = 13.2
                            Case 8
                                dLeading = 14

                        End Select

                    ' For sport 1 an empty league uses the same table as league "2".
                    Case "2", ""
                        Select Case iNroLineas
                            Case 16
                                dLeading = 6.7
                            Case 15
                                dLeading = 7.3
                            Case 14
                                dLeading = 7.9
                            Case 13
                                dLeading = 8.6
                            Case 12
                                dLeading = 9.3
                            Case 11
                                dLeading = 10.2

                        End Select

                    Case "3"
                        Select Case iNroLineas
                            Case 14
                                dLeading = 6.7
                            Case 13
                                dLeading = 7.3
                            Case 12
                                dLeading = 8
                            Case 11
                                dLeading = 8.9
                            Case 10
                                dLeading = 9.8
                            Case 9
                                dLeading = 11
                            Case 8
                                dLeading = 12.1
                        End Select
                End Select


            ' Sport 101 has a table only for league "1" or an empty league; any other league falls
            ' back to 10.
            Case 101
                Select Case sLiga
                    Case "1", ""
                        Select Case iNroLineas
                            Case 14
                                dLeading = 6.7
                            Case 13
                                dLeading = 7.3
                            Case 12
                                dLeading = 8
                            Case 11
                                dLeading = 8.9
                            Case 10
                                dLeading = 9.8
                            Case 9
                                dLeading = 11
                            Case 8
                                dLeading = 12.1
                        End Select
                End Select


            ' Sports 3 and 103 have an entry only for an empty league string.
            Case 3, 103

                Select Case sLiga
                    Case ""
                        Select Case iNroLineas
                            Case 13
                                dLeading = 7.3
                            Case 12
                                dLeading = 8
                            Case 11
                                dLeading = 8.9
                            Case 10
                                dLeading = 9.8
                            Case 9
                                dLeading = 11
                            Case 8
                                dLeading = 12.1
                        End Select
                End Select

        End Select


        Return dLeading

    End Function
    ''' <summary>
    ''' Splits sPalabra on spaces and scans the frame's words, which are indexed from 1. Wherever
    ''' the first word matches a trimmed frame word, the following frame words are checked against
    ''' the rest of the phrase, and on a full match every word of it gets font sFont. Every
    ''' occurrence is handled, and comparison is case-sensitive. Any error, such as an unknown font
    ''' name, shows a message and stops the scan.
    ''' </summary>
    Sub WelrodorLio_Palabras_en_Negrita(ByVal sTextFrames As String, ByVal sPalabra As String, ByVal sFont As String)

        Dim jX As Short
        Dim iPosI As Short
        Dim iPosJ As Short
        Dim iPosF As Short
        Dim bOk As Boolean
        Dim nIndP As Short

        Dim D() As String
        Dim sText As String

        D = Split(sPalabra, " ")
        sText = ""

        Try

            nIndP = CShort(appRef.TextFonts.Count - 1)
            Dim thisTextRange = appRef.ActiveDocument.TextFrames(sTextFrames).TextRange
            Dim Words As Illustrator.Words = thisTextRange.Words
            nIndP = -1

            For iPosI = 1 To Words.Count

                sText = Words(iPosI).Contents

                If Trim(Words(iPosI).Contents) = D(0) Then

                    nIndP = iPosI

                    If nIndP > 0 Then

                        If D.Length = 1 Then
                            Words(nIndP).CharacterAttributes.TextFont = appRef.TextFonts.Item(sFont)
                        Else
                            'Por cada palabra buscamos el indice de la ultima palabra
                            iPosF = CShort(nIndP + (D.Length - 1))

                            ' A phrase that would run past the last word is skipped, e.g. a
                            ' two-word phrase whose first word is the frame's last word.
                            If iPosF <= Words.Count Then
                                'Por cada palabra buscamos el indice de la ultima palabra
                                'Puede pasar que tengamos dos entradas:
                                'Que formemos parte de una vez que se repite la palabra. Que ocurre? estaríamos los dos en estructuras
                                'de informaciones distintas
                                bOk = True
                                jX = -1

                                ' jX walks the phrase from index 0 in step with iPosJ, and the
                                ' first mismatch rejects this occurrence.
                                For iPosJ = nIndP To iPosF
                                    jX = jX + 1
                                    If Trim(Words(iPosJ).Contents) <> D(jX) Then
                                        bOk = False
                                        Exit For
                                    End If
                                Next

                                'Modificamos solo si hemos cumpordo la funcion de añadir entrada
                                If bOk Then
                                    jX = -1

                                    'Por cada palabra hay que marcar
                                    For iPosJ = nIndP To iPosF
                                        ' The font is fetched by name from appRef.TextFonts for
                                        ' each word of the matched phrase.
                                        Words(iPosJ).CharacterAttributes.TextFont = appRef.TextFonts.Item(sFont)
                                    Next

                                End If

                            End If


                        End If
                    End If

                End If

            Next

        Catch ex As Exception
            MsgBox("ERROR en 'WelrodorLio_Palabras_en_Negrita', ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try

    End Sub
    ''' <summary>
    ''' Has no Try, unlike the other routines, so a missing frame or an unknown font name raises the
    ''' error to the caller.
    ''' </summary>
    Sub WelrodorLio_Numericos_en_Negrita(ByVal sTextFrames As String, ByVal sFont As String)

        Dim tRanges As Object

        For Each tRanges In appRef.ActiveDocument.TextFrames(sTextFrames).TextRange.Words

            If IsNumeric(tRanges.Contents) Then

                ' Every word that IsNumeric accepts, such as a score, gets the font passed in
                ' sFont.
                tRanges.CharacterAttributes.TextFont = appRef.TextFonts.Item(sFont)

            End If

        Next

    End Sub
    ''' <summary>
    ''' Works like the vertical layout of WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array, but
    ''' scans every row and keeps only those whose GRUPO equals sGrupoCLF, ignoring case. Each
    ''' target frame name has sGrupoGRA and "_" inserted after sPrefijo, e.g. "CLF_EQU" with prefix
    ''' "CLF_" and group "A" becomes "CLF_A_EQU".
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(ByVal dgv As DataGridView, ByVal sGrupoCLF As String, ByVal sGrupoGRA As String, _
                                                            ByVal sPrefijo As String, ByVal lstColumnDataGrid As System.Array, ByVal lstTextFrames As System.Array)
        Dim cLinea As String
        Dim i As Short
        Dim k As Short

        Dim sTextFrameActual As String

        Try

            For k = 0 To UBound(lstColumnDataGrid, 1)
                cLinea = ""

                For i = 0 To dgv.RowCount - 1

                    If UCase(sGrupoCLF) = UCase(dgv("GRUPO", i).Value) Then

                        If cLinea <> "" Then
                            cLinea = cLinea & Chr(13)
                        End If

                        ' Blank cells in the group become a single space, as in the ungrouped
                        ' routine.
                        If Trim(dgv(lstColumnDataGrid(k), i).Value) = "" Then
                            cLinea = cLinea & " "
                        Else
                            cLinea = cLinea & Trim(dgv(lstColumnDataGrid(k), i).Value)
                        End If

                    End If

                Next

                sTextFrameActual = CStr(lstTextFrames(k))
                Try
                    ' Replace affects every occurrence of sPrefijo in the name; a frame that
                    ' cannot be set is skipped and the next column is still written.
                    sTextFrameActual = Replace(CStr(lstTextFrames(k)), sPrefijo, sPrefijo & sGrupoGRA & "_")

                    appRef.ActiveDocument.TextFrames(sTextFrameActual).Contents = cLinea

                Catch ex As Exception

                End Try

            Next


        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Writes one cell, column lstColumnDataGrid of the first row whose GRUPO matches sGrupoRES
    ''' ignoring case, into the frame renamed the same way as in the grouped array routine. If no
    ''' row matches, the frame is set to an empty string.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_Textos_DataGrid_Grupos(ByVal dgv As DataGridView, ByVal sGrupoRES As String, ByVal sGrupoGRA As String, _
                                                       ByVal sPrefijo As String, ByVal lstColumnDataGrid As String, ByVal lstTextFrames As String)

        Dim i As System.Int16
        Dim sLinea As String
        Dim sTextFrameActual As String

        Try

            sLinea = ""

            For i = 0 To dgv.RowCount - 1
                If UCase(sGrupoRES) = UCase(dgv("GRUPO", i).Value) Then
                    sLinea = sLinea & Trim(dgv(lstColumnDataGrid, i).Value)
                    Exit For
                End If
            Next

            sTextFrameActual = Replace(lstTextFrames, sPrefijo, sPrefijo & sGrupoGRA & "_")

            appRef.ActiveDocument.TextFrames(sTextFrameActual).Contents = sLinea
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Handles each match row by its idPartido. When the trimmed ESTADO is not exactly "PreMatch",
    ''' frame PAR_ID_&lt;id&gt; gets both teams and RES_&lt;id&gt; both scores on two lines, and the
    ''' TELE1_&lt;id&gt; and TELE2_&lt;id&gt; items are deleted. For "PreMatch" rows the RESF1_,
    ''' RESF2_ and RES_ items are deleted instead. An error outside the inner Try blocks shows a
    ''' message and ends the loop for all later rows.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Mundial(ByVal dgv As DataGridView, ByVal sGrupoCLF As String, ByVal sGrupoGRA As String, _
                                                                ByVal sPrefijo As String, ByVal lstColumnDataGrid As System.Array, ByVal lstTextFrames As System.Array)

        Dim cLinea As String
        Dim i As Short
        Dim sTextFrameActual As String

        Try

            For i = 0 To dgv.RowCount - 1

                If Trim(dgv("ESTADO", i).Value) <> "PreMatch" Then

                    cLinea = ""
                    cLinea = Trim(dgv("EQUL", i).Value) & Chr(13) & Trim(dgv("EQUV", i).Value)

                    sTextFrameActual = "PAR_ID_" & Trim(dgv("idPartido", i).Value)

                    Dim sTextoTemp = appRef.ActiveDocument.TextFrames(sTextFrameActual).Contents
                    appRef.ActiveDocument.TextFrames(sTextFrameActual).Contents = cLinea

                    cLinea = Trim(dgv("RESL", i).Value) & Chr(13) & Trim(dgv("RESV", i).Value)
                    sTextFrameActual = "RES_" & Trim(dgv("idPartido", i).Value)

                    appRef.ActiveDocument.TextFrames(sTextFrameActual).Contents = cLinea

                    ' Each TELE deletion has its own Try, so a missing item is ignored without
                    ' affecting the other.
                    Try
                        sTextFrameActual = "TELE1_" & Trim(dgv("idPartido", i).Value)
                        appRef.ActiveDocument.PageItems(sTextFrameActual).Delete()

                    Catch ex As Exception

                    End Try

                    Try
                        sTextFrameActual = "TELE2_" & Trim(dgv("idPartido", i).Value)
                        appRef.ActiveDocument.PageItems(sTextFrameActual).Delete()

                    Catch ex As Exception

                    End Try

                Else

                    ' These three deletions share one Try, so a missing RESF1_ item also leaves
                    ' RESF2_ and RES_ in place for that row.
                    Try
                        sTextFrameActual = "RESF1_" & Trim(dgv("idPartido", i).Value)
                        appRef.ActiveDocument.PageItems(sTextFrameActual).Delete()

                        sTextFrameActual = "RESF2_" & Trim(dgv("idPartido", i).Value)
                        appRef.ActiveDocument.PageItems(sTextFrameActual).Delete()

                        sTextFrameActual = "RES_" & Trim(dgv("idPartido", i).Value)
                        appRef.ActiveDocument.PageItems(sTextFrameActual).Delete()

                    Catch ex As Exception

                    End Try

                End If
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try

    End Sub
    Sub WelrodorLio_Posicionar_Cabecera_Jornada()

        Dim dPosFonds As Decimal = 10

    End Sub

    ''' <summary>
    ''' Same phrase search as WelrodorLio_Palabras_en_Negrita, but the phrase is split on "#", e.g.
    ''' "REAL#MADRID" is two words. Each matched word is set to centre alignment.
    ''' </summary>
    Sub WelrodorLio_Palabras_Poner_Alignemen(ByVal sTextFrames As String, ByVal sPalabra As String, ByVal sAlig As String)

        Dim jX As Short
        Dim iPosI As Short
        Dim iPosJ As Short
        Dim iPosF As Short
        Dim bOk As Boolean
        Dim nIndP As Short

        Dim D() As String
        Dim sText As String

        D = Split(sPalabra, "#")
        sText = ""

        Try

            nIndP = CShort(appRef.TextFonts.Count - 1)
            Dim thisTextRange = appRef.ActiveDocument.TextFrames(sTextFrames).TextRange
            Dim Words As Illustrator.Words = thisTextRange.Words
            nIndP = -1

            For iPosI = 1 To Words.Count

                sText = Words(iPosI).Contents

                If Trim(Words(iPosI).Contents) = D(0) Then

                    nIndP = iPosI

                    If nIndP > 0 Then

                        If D.Length = 1 Then
                            Words(nIndP).CharacterAttributes.Alignment = AiStyleRunAlignmentType.aiAlignCenter
                        Else
                            'Por cada palabra buscamos el indice de la ultima palabra
                            iPosF = CShort(nIndP + (D.Length - 1))

                            ' The phrase must fit within the remaining words and match word for
                            ' word before any alignment is changed.
                            If iPosF <= Words.Count Then
                                'Por cada palabra buscamos el indice de la ultima palabra
                                'Puede pasar que tengamos dos entradas:
                                'Que formemos parte de una vez que se repite la palabra. Que ocurre? estaríamos los dos en estructuras
                                'de informaciones distintas
                                bOk = True
                                jX = -1

                                For iPosJ = nIndP To iPosF
                                    jX = jX + 1
                                    If Trim(Words(iPosJ).Contents) <> D(jX) Then
                                        bOk = False
                                        Exit For
                                    End If
                                Next

                                'Modificamos solo si hemos cumpordo la funcion de añadir entrada
                                If bOk Then
                                    jX = -1

                                    'Por cada palabra hay que marcar
                                    For iPosJ = nIndP To iPosF
                                        Words(iPosJ).CharacterAttributes.Alignment = AiStyleRunAlignmentType.aiAlignCenter
                                    Next

                                End If

                            End If


                        End If
                    End If

                End If

            Next

        Catch ex As Exception
            ' Errors are reported under the name 'WelrodorLio_Palabras_en_Alignement', not the
            ' routine's own name.
            MsgBox("ERROR en 'WelrodorLio_Palabras_en_Alignement', ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try

    End Sub
#End Region


End Module

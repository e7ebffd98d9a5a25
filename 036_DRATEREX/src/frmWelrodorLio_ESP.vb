''' <summary>
''' Lets the user choose which league graphics to produce for a set of competitions and then builds
''' and saves them through the drawing application held in appRef. The graphics are results, results
''' tables, standings, statistics rankings and records. On load, iProcedencia sets the title, the
''' competition id list and the visible controls. Load then fills each "to generate" checklist with
''' a twin "done" checklist at the same positions, loads the matchday combos per competition and
''' ticks both lists from the log state. Generating first validates the matchday choices, then runs
''' results and standings, then per-division rankings; each graphic is saved to sFicheroDes and
''' logged, and a final file is saved whose name carries the finish time. Steps share module-level
''' state such as sWhereCompe, T_idCOMPE, datos_compe, sHoraIni/sHoraFin, bParada, SiNo and the
''' bClf/indClf, bRkg/indRkg and bRec/indRec flag-and-index pairs.
''' </summary>
Public Class frmWelrodorLio_ESP

    ''' <summary>
    ''' Order matters here: sWhereCompe must be set before it is split, datos_compe must be sized
    ''' and filled before the matchday combos are loaded, and the checklists must exist before the
    ''' final tick step runs.
    ''' </summary>
    Private Sub frmWelrodorLio_ESP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '// Sacar Jornadas/Filas  de la competición
        Dim iComUnico As Integer, j As Short, iJorClf As Short, iJorCal As Short, iJorSig As Short
        Dim k As Integer

        ' Opens the form exactly over the menu form's position.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        '// A Generar por defecto el Cuadro de Inicio de temporada.
        If Nivel_Usuario >= 99 Then
            ' Only users at level 99 or higher get the season-start table button handled by
            ' btn_Cuadro_Click.
            btn_Cuadro.Visible = True
        Else
            btn_Cuadro.Visible = False
        End If

        Me.lstLog.DrawMode = DrawMode.OwnerDrawFixed

        ' Each of the four modes sets the window title and the comma-separated competition ids to
        ' process, and hides the controls of competitions outside that id list. The two single-day
        ' modes also disable both graphics checklists, so the user cannot change the ticks set at
        ' the end of load. Any other iProcedencia leaves sWhereCompe at its previous value.
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                Me.Text = "GRÁFICO JALBETRO 1ª, 2ª y 2ªB "
                sWhereCompe = "199,200,79,80,81,82"
            Case OPC_LIGAS_ESPAÑOLAS_SIN_2B
                Me.Text = "GRÁFICO JALBETRO 1ª, 2ª sin 2ªB "
                sWhereCompe = "199,200"
                Me.GroupBox_2B.Visible = False
            Case OPC_LIGA_DIVISION_1
                Me.Text = "GRÁFICO JALBETRO 1ª DIVISIÓN (VIERNES y SÁBADO) "
                sWhereCompe = "199"
                Me.lbl_jor_sig.Visible = False
                Me.lbl_2d.Visible = False
                Me.cb_2d.Visible = False
                Me.cb_1d_sig.Visible = False
                Me.cb_2d_sig.Visible = False
                Me.txt_2d.Visible = False
                Me.GroupBox_2B.Visible = False
                Me.lstGraficos.Enabled = False
                Me.lstGraficosOK.Enabled = False
            Case OPC_LIGA_DIVISION_1y2
                Me.Text = "GRÁFICO JALBETRO 1ª y 2ª DIVISIÓN (VIERNES y SÁBADO) "
                sWhereCompe = "199,200"
                Me.lbl_jor_sig.Visible = False
                Me.cb_1d_sig.Visible = False
                Me.cb_2d_sig.Visible = False
                Me.GroupBox_2B.Visible = False
                Me.lstGraficos.Enabled = False
                Me.lstGraficosOK.Enabled = False
        End Select

        ' Each id becomes a string entry, so "199,200" yields two entries; these are turned back
        ' into integers when assigned to iComUnico in the loop below.
        T_idCOMPE = Split(sWhereCompe, ",") '   // Seleccionar competiciones
        T_nbCOMPE = Split(sLstCompe, ",") '     // Seleccionar literales
        '// Crear fichero de logo
        Call WelrodorLio_Preparar_Ficheros_Ligas_Españolas(False, False)

        '// Cargar Plantilla Izquierda ID competición
        Me.txt_Plantilla.Text = sFicheroOri
        Call WelrodorLio_Cargar_Variables_Plantilla_Pagina_Completa()

        ' The lists must be filled before WelrodorLio_Preparar_Check runs at the end of load, because
        ' it ticks items by position.
        Me.lstGraficos.Items.Clear()
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B
                ' indice is the competition id used to index datos_compe. indice2 selects the
                ' routine in WelrodorLio_Grafico_Resultados_Clasificaciones: 1 is the results table,
                ' 2 the standings and 3 the results.
                Me.lstGraficos.Items.Add(New addLista("Cuadro Resultados 1ª división", 199, 1))   '// Llamada a WelrodorLio_Sacar_Resultados_Cuadro
                Me.lstGraficos.Items.Add(New addLista("Resultados 1ª división", 199, 3))   '// Llamada a WelrodorLio_Sacar_Resultados
                Me.lstGraficos.Items.Add(New addLista("Resultados 2ª división", 200, 3))
                Me.lstGraficos.Items.Add(New addLista("Clasificación 1ª división", 199, 2))
                Me.lstGraficos.Items.Add(New addLista("Clasificación 2ª división", 200, 2))
                ' The four group entries, ids 79 to 82, appear only in the mode whose sWhereCompe
                ' includes those ids.
                If iProcedencia = OPC_LIGAS_ESPAÑOLAS_CON_2B Then
                    Me.lstGraficos.Items.Add(New addLista("Resultados 2ªB grupo 1", 79, 3))
                    Me.lstGraficos.Items.Add(New addLista("Resultados 2ªB grupo 2", 80, 3))
                    Me.lstGraficos.Items.Add(New addLista("Resultados 2ªB grupo 3", 81, 3))
                    Me.lstGraficos.Items.Add(New addLista("Resultados 2ªB grupo 4", 82, 3))
                    Me.lstGraficos.Items.Add(New addLista("Clasificación 2ªB grupo 1", 79, 2))
                    Me.lstGraficos.Items.Add(New addLista("Clasificación 2ªB grupo 2", 80, 2))
                    Me.lstGraficos.Items.Add(New addLista("Clasificación 2ªB grupo 3", 81, 2))
                    Me.lstGraficos.Items.Add(New addLista("Clasificación 2ªB grupo 4", 82, 2))
                End If

                Me.lstGraficosOK.Items.Clear()
                For j = 0 To Me.lstGraficos.Items.Count - 1
                    ' lstGraficosOK must hold one item per lstGraficos item, at the same position.
                    ' WelrodorLio_Preparar_Check ticks both lists by a shared index.
                    Me.lstGraficosOK.Items.Add(New addLista("", Me.lstGraficos.Items(j).indice, Me.lstGraficos.Items(j).indice2))
                Next

                ' In the ranking list, indice is the competition id that
                ' WelrodorLio_Grafico_Estadisticas filters on. Positions 0 to 5 belong to 199 and
                ' positions 6 to 8 to 200. indice2 equals the position, but dispatch uses the
                ' position itself.
                Me.lstRanking.Items.Clear()
                Me.lstRanking.Items.Add(New addLista("Ranking de 1ªD. Goles", 199, 0))
                Me.lstRanking.Items.Add(New addLista("Ranking de 1ªD. Remates", 199, 1))
                Me.lstRanking.Items.Add(New addLista("Ranking de 1ªD. Faltas cometidas", 199, 2))
                Me.lstRanking.Items.Add(New addLista("Ranking de 1ªD. Faltas recibidas", 199, 3))
                Me.lstRanking.Items.Add(New addLista("Ranking de 1ªD. Centros al Área", 199, 4))
                Me.lstRanking.Items.Add(New addLista("Ranking de 1ªD. Porteros", 199, 5))
                Me.lstRanking.Items.Add(New addLista("Ranking de 2ªD. Goles", 200, 6))
                Me.lstRanking.Items.Add(New addLista("Ranking de 2ªD. Tarjetas Amarillas", 200, 7))
                Me.lstRanking.Items.Add(New addLista("Ranking de 2ªD. Tarjetas Rojas", 200, 8))
                Me.lstRankingOK.Items.Clear()
                For j = 0 To Me.lstRanking.Items.Count - 1
                    Me.lstRankingOK.Items.Add(New addLista("", Me.lstRanking.Items(j).indice, Me.lstRanking.Items(j).indice2))
                Next

                ' The records list and its twin "done" list are built the same way, using k as the
                ' loop variable.
                Me.lstRecords.Items.Clear()
                Me.lstRecords.Items.Add(New addLista("Records de 1ªD. Jornadas", 199, 1)) '// Récords de 1ª División - Jornadas
                Me.lstRecords.Items.Add(New addLista("Records de 1ªD. Equipos", 199, 2)) '// Récords de 1ª División - Equipos
                Me.lstRecords.Items.Add(New addLista("Records de 1ªD. Jugadores", 199, 3)) '// Récords de 1ª División - Jugadores

                Me.lstRecordsOK.Items.Clear()
                For k = 0 To Me.lstRecords.Items.Count - 1
                    Me.lstRecordsOK.Items.Add(New addLista("", Me.lstRecords.Items(k).indice, Me.lstRecords.Items(k).indice2))
                Next

            ' In the single-day modes only results (indice2 3) and standings (indice2 2) are
            ' listed. The results table, rankings and records are not filled here.
            Case OPC_LIGA_DIVISION_1
                Me.lstGraficos.Items.Add(New addLista("Resultados 1ª división", 199, 3))
                Me.lstGraficos.Items.Add(New addLista("Clasificación 1ª división", 199, 2))
                Me.lstGraficosOK.Items.Clear()
                For j = 0 To Me.lstGraficos.Items.Count - 1
                    Me.lstGraficosOK.Items.Add(New addLista("", Me.lstGraficos.Items(j).indice, Me.lstGraficos.Items(j).indice2))
                Next
            Case OPC_LIGA_DIVISION_1y2
                Me.lstGraficos.Items.Add(New addLista("Resultados 1ª división", 199, 3))
                Me.lstGraficos.Items.Add(New addLista("Resultados 2ª división", 200, 3))
                Me.lstGraficos.Items.Add(New addLista("Clasificación 1ª división", 199, 2))
                Me.lstGraficos.Items.Add(New addLista("Clasificación 2ª división", 200, 2))
                Me.lstGraficosOK.Items.Clear()
                For j = 0 To Me.lstGraficos.Items.Count - 1
                    Me.lstGraficosOK.Items.Add(New addLista("", Me.lstGraficos.Items(j).indice, Me.lstGraficos.Items(j).indice2))
                Next
        End Select


        ' datos_compe is indexed directly by competition id, so it gets 100000 slots (0 to 99999).
        ' ReDim without Preserve wipes any earlier contents, so it must come before the
        ' competition data is read.
        ReDim datos_compe(99999)

        ' If reading from the calendar reports False, the competition data is loaded by the other
        ' reader instead.
        If Leer_Competiciones_Calendario() = False Then
            Call Leer_Competiciones()   '// Cargar información de las Competiciones del Calendario
        End If

        ' Per competition, the combos are filled with matchdays 1 to NJornadas. The three matchday
        ' numbers are reset to 0 before the two selection calls, so no competition starts from the
        ' previous one's values.
        For j = 0 To T_idCOMPE.Length - 1
            iComUnico = T_idCOMPE(j)
            Call Cargar_Jornadas(iComUnico, datos_compe(iComUnico).NJornadas)
            iJorClf = 0 : iJorCal = 0 : iJorSig = 0
            Call Seleccionar_Jornadas(iComUnico, datos_compe(iComUnico).idCompe, iJorClf, iJorCal, iJorSig)
            Call Seleccionar_Jornadas_Españolas(iComUnico, datos_compe(iComUnico).idCompe, iJorClf, iJorCal, iJorSig)
        Next


        '// Comprobar Log y Ficheros
        Call WelrodorLio_Comprobar_Log_y_Preparar_Ficheros_Ligas_Españolas(False)
        '// Marcar checkbox según si generado o no
        Call WelrodorLio_Preparar_Check()

        ' Status slots 0 to 3 show the MySQL user and the server drive. A drive of "C:" in any
        ' letter case is shown as "Local".
        Me.StatusStripCAL.Items(0).Text = "Servidor MySQL"
        Me.StatusStripCAL.Items(1).Text = User_MySQL
        Me.StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        Me.StatusStripCAL.Items(3).Text = Unidad_Servidor
        If UCase(Unidad_Servidor) = "C:" Then
            Me.StatusStripCAL.Items(3).Text = "Local"
        End If

        ' Copies the date shown on the menu form into the status strip.
        Me.StatusStripCAL3_TEXT.Text = frmMenuWelrodorLio.lbFecha.Text

    End Sub


    ''' <summary>
    ''' Maps a competition id to its pair of current and next matchday combos. Ids other than the
    ''' six listed do nothing.
    ''' </summary>
    Public Sub Cargar_Jornadas(ByVal iComUnico As Integer, ByVal iJornadas As Short)

        Select Case iComUnico
            Case 199
                Call Cargar_Jornadas_Compe(cb_1d, cb_1d_sig, iJornadas)
            Case 200
                Call Cargar_Jornadas_Compe(cb_2d, cb_2d_sig, iJornadas)
            Case 79
                Call Cargar_Jornadas_Compe(cb_2b1, cb_2b1_sig, iJornadas)
            Case 80
                Call Cargar_Jornadas_Compe(cb_2b2, cb_2b2_sig, iJornadas)
            Case 81
                Call Cargar_Jornadas_Compe(cb_2b3, cb_2b3_sig, iJornadas)
            Case 82
                Call Cargar_Jornadas_Compe(cb_2b4, cb_2b4_sig, iJornadas)
        End Select

    End Sub

    ''' <summary>
    ''' Both combos receive identical items 1..iJornadas, with the trimmed number as text and the
    ''' matchday in both indices. SelectedItem.indice therefore yields the matchday number, e.g.
    ''' picking "14" gives 14. When iJornadas is 0 the combos stay empty and Chequear_Datos_Entrada
    ''' can never pass for that competition.
    ''' </summary>
    Public Sub Cargar_Jornadas_Compe(ByVal cb1 As ComboBox, ByVal cb2 As ComboBox, ByVal iJornadas As Short)
        Dim j As Short

        cb1.Items.Clear()

        cb2.Items.Clear()

        '// Cargar Jornadas
        For j = 1 To iJornadas
            cb1.Items.Add(New addLista(Trim(j), j, j))
            cb2.Items.Add(New addLista(Trim(j), j, j))
        Next
    End Sub
    ''' <summary>
    ''' Routes a competition id to its last-classified matchday text box and its two combos, so the
    ''' helper can preselect them from the three matchday numbers.
    ''' </summary>
    Public Sub Seleccionar_Jornadas_Españolas(ByVal iComUnico As Integer, ByVal iCom As Integer, ByVal iJorClf As Short, ByVal iJorCal As Short, ByVal iJorSig As Short)

        Select Case iComUnico
            Case 199
                Call Seleccionar_Jornadas_Compe(txt_1d, cb_1d, cb_1d_sig, iJorClf, iJorCal, iJorSig)
            Case 200
                Call Seleccionar_Jornadas_Compe(txt_2d, cb_2d, cb_2d_sig, iJorClf, iJorCal, iJorSig)
            Case 79
                Call Seleccionar_Jornadas_Compe(txt_2b1, cb_2b1, cb_2b1_sig, iJorClf, iJorCal, iJorSig)
            Case 80
                Call Seleccionar_Jornadas_Compe(txt_2b2, cb_2b2, cb_2b2_sig, iJorClf, iJorCal, iJorSig)
            Case 81
                Call Seleccionar_Jornadas_Compe(txt_2b3, cb_2b3, cb_2b3_sig, iJorClf, iJorCal, iJorSig)
            Case 82
                Call Seleccionar_Jornadas_Compe(txt_2b4, cb_2b4, cb_2b4_sig, iJorClf, iJorCal, iJorSig)
        End Select
    End Sub

    ''' <summary>
    ''' Generation runs in this order: validation, temp folder, pause choice, starting the
    ''' application, the graphics, two saves, closing the document, then the log line and a message.
    ''' An early validation failure leaves everything untouched.
    ''' </summary>
    Private Sub btn_Generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar.Click
        Dim tipo_jugadores_prov As String = ""

        Select Case iProcedencia
            ' Both branches set "ai", so in every listed mode the final file gets the .ai
            ' extension and the matching save type "AI". Any other mode leaves the extension
            ' empty.
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B : tipo_jugadores_prov = "ai"
            Case OPC_LIGA_DIVISION_1, OPC_LIGA_DIVISION_1y2 : tipo_jugadores_prov = "ai"
        End Select

        If Chequear_Datos_Entrada() = False Then Exit Sub

        '// Crear Directorio temporal
        Call Crear_Directorios("c:", Variables_Globales.DIR_ELRANEX_PLANTILLAS_TEMPORALES)

        ' Only the two multi-league modes ask whether to pause; the single-day modes force No.
        ' bParada is read once results and standings are done, to show a message before statistics
        ' start. If no case matches, SiNo keeps its previous value.
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B : SiNo = MsgBox("¿ QUIERE DETENER EL PROCESO ANTES DE GENERAR LOS GRÁFICOS DE ESTADÍSTICAS ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")
            Case OPC_LIGA_DIVISION_1, OPC_LIGA_DIVISION_1y2 : SiNo = MsgBoxResult.No
        End Select

        Select Case SiNo
            Case MsgBoxResult.Yes : bParada = True
            Case MsgBoxResult.No : bParada = False
        End Select

        ' The wait cursor stays until the message at the end; an exception in between would leave
        ' it set.
        Me.Cursor = Cursors.WaitCursor

        '// Preparar programa Illustrator
        Call Arrancar_Illustrator_CS4()

        '// Creación de los Gráficos ==============================================================================================================
        Call Comenzar_Grafico()
        '// Grabación del Documento de Corte
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        ' Colons are stripped from sHoraFin for the file name, so 14:05:09 becomes 140509, because
        ' Windows file names cannot contain colons.
        Call WelrodorLio_Grabar_Grafico(UCase(tipo_jugadores_prov), sFicheroFin & "_" & Replace(sHoraFin, ":", "") & "." & tipo_jugadores_prov)
        ' Closes the active document and drops both references once both saves are done. The next
        ' generation starts the application again.
        appRef.ActiveDocument.Close()
        documentRef = Nothing : appRef = Nothing
        '// ======================================================================================================================================

        '//Insertar Hora
        lstLog.Items.Add(New addLista("", 0, 0)) '// Línea vacía
        ' indice2 99 makes lstLog_DrawItem draw this line in bold blue. Setting TopIndex
        ' afterwards scrolls the log to its last line.
        lstLog.Items.Add(New addLista("GENERADO en  ... " & sFicheroFin & "_" & Replace(sHoraFin, ":", "") & "." & tipo_jugadores_prov, 0, 99))
        lstLog.Items.Add(New addLista("", 0, 0)) '// Línea vacía
        lstLog.TopIndex = lstLog.Items.Count - 1

        Me.Refresh()
        Me.Cursor = Cursors.Default
        ' Repeats the final file name, with colons stripped from the time, exactly as it was
        ' saved.
        Call MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & sFicheroFin & "_" & Replace(sHoraFin, ":", "") & "." & tipo_jugadores_prov, MsgBoxStyle.Information, "")


    End Sub

    ''' <summary>
    ''' Runs the whole set of graphics between two timestamps. sHoraFin is used in the final file
    ''' name and the log, so it must be taken after the last graphic.
    ''' </summary>
    Public Sub Comenzar_Grafico()

        '// Colocar Hora
        sHoraIni = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHoraIni = sHoraIni & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHoraIni = sHoraIni & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        Call WelrodorLio_Comprobar_Log_y_Preparar_Ficheros_Ligas_Españolas(True)   '// Marca Fichero Log y Calendarios llamadas pendientes
        ' Must run before the statistics: when bParada is set, this call's closing message is the
        ' pause point between the two phases.
        Call WelrodorLio_Grafico_Resultados_Clasificaciones()   '// Cuadro Resultados 1ª división // Resultados Jornada

        ' Statistics exist only in the multi-league modes. Rankings are cleared first, then
        ' competition 199 and then 200 are processed, each reading its own statistics database.
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B
                Call WelrodorLio_Borrar_Rankings()
                Call WelrodorLio_Grafico_Estadisticas(199)
                Call WelrodorLio_Grafico_Estadisticas(200)
        End Select

        '//Insertar Hora
        sHoraFin = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHoraFin = sHoraFin & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHoraFin = sHoraFin & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' The same logging routine records single graphics with (1, j) and (2, j); here it records
        ' the whole run with (99, 99) after the finish time is set.
        Call WelrodorLio_Log_Grabar(99, 99)


        Select Case iProcedencia
            ' The single-day modes clear the television logos through this form once the run ends.
            Case OPC_LIGA_DIVISION_1, OPC_LIGA_DIVISION_1y2 : Call Borrar_Logos_Televisiones(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Walks the graphics checklist in display order and handles only ticked items. For each item
    ''' it resolves the competition, runs the routine chosen by indice2, saves the document to
    ''' sFicheroDes and logs (1, j).
    ''' </summary>
    Public Sub WelrodorLio_Grafico_Resultados_Clasificaciones()
        Dim iIniParam1p As Integer, idCompe As Integer
        Dim j As Short


        ' Clears slots 1 and 2 of array_bErrorBorrar before this run of graphics starts.
        array_bErrorBorrar(1) = False
        array_bErrorBorrar(2) = False

        For j = 0 To Me.lstGraficos.Items.Count - 1
            If Me.lstGraficos.GetItemChecked(j) = True Then  '// Si está chequeado éste registro
                Me.lstLog.Items.Add(New addLista("Generando ... " & Me.lstGraficos.Items(j).nombre, 0, 0))
                Me.lstLog.TopIndex = Me.lstLog.Items.Count - 1
                ' Refreshing after each log line keeps the log visible while the long graphic
                ' routines run.
                Me.Refresh()

                ' Example: the item "Clasificación 2ª división" has indice 200 and indice2 2, so
                ' it calls WelrodorLio_Sacar_Clasificacion(Me, datos_compe(200).idCompe, 200).
                iIniParam1p = CInt(Me.lstGraficos.Items(j).indice)
                idCompe = datos_compe(iIniParam1p).idCompe

                Select Case Me.lstGraficos.Items(j).indice2
                    Case 1
                        '// 1º Sacar el cuadro de resultados de la 1ª división
                        Call WelrodorLio_Sacar_Resultados_Cuadro(Me, idCompe) '// Resultados 1ª división en formato cuadro
                    Case 2
                        Call WelrodorLio_Sacar_Clasificacion(Me, idCompe, iIniParam1p) '// Clasificación
                    ' Results use a different routine in the single-day modes than in the
                    ' multi-league modes. Any other mode produces no results, but the save and log
                    ' still run.
                    Case 3
                        Select Case iProcedencia
                            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B
                                Call WelrodorLio_Sacar_Resultados(Me, idCompe, iIniParam1p)
                            Case OPC_LIGA_DIVISION_1, OPC_LIGA_DIVISION_1y2
                                Call WelrodorLio_Sacar_Resultados_Viernes_Version2(Me, idCompe, iIniParam1p)
                        End Select
                End Select

                Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
                Call WelrodorLio_Log_Grabar(1, j)
                ' The item is still ticked after generation; this only confirms that state.
                Me.lstGraficos.SetItemChecked(j, True)
            End If

        Next

        If bParada Then
            Call MsgBox("LOS GRÁFICOS DE RESULTADOS Y CLASIFICACIONES HAN SIDO GENERADOS" & vbCr & _
                        vbCr & _
                        "PULSE <ACEPTAR> PARA GENERAR LOS GRÁFICOS DE ESTADÍSTICAS Y RÉCORD", MsgBoxStyle.Information, "")
        End If
    End Sub

    ''' <summary>
    ''' Builds the statistics database name from the competition's idCompe, padded to five digits.
    ''' For example, idCompe 123 gives "BE00123", looked up at Unidad_Servidor &amp;
    ''' DIR_ESTADISTICAS &amp; "BE00123\BE00123.mdb". If the file is missing, the method returns
    ''' silently and no ranking for that competition is made.
    ''' </summary>
    Public Sub WelrodorLio_Grafico_Estadisticas(ByVal iComUnico As Integer)
        Dim sGES As String, j As Short, idCompe As Integer

        idCompe = datos_compe(iComUnico).idCompe
        sGES = "BE" & String.Format("{0:00000}", idCompe)

        '//Existe fichero??
        If My.Computer.FileSystem.FileExists(Unidad_Servidor & Variables_Globales.DIR_ESTADISTICAS & sGES & "\" & sGES & ".mdb") = False Then
            Exit Sub
        End If

        ' bdEst is left open so the ranking routines can read from it, and it is closed only after
        ' the loop. The connection helper object is released right after opening.
        bdADO = New ADOconnection
        bdEst = bdADO.OpenDatabase(Unidad_Servidor, Variables_Globales.DIR_ESTADISTICAS & sGES & "\", sGES, 1, "")
        bdADO = Nothing

        For j = 0 To Me.lstRanking.Items.Count - 1
            If Me.lstRanking.GetItemChecked(j) = True Then  '// Si está chequeado éste registro
                ' Each call handles only the ranking items tagged with its own competition id. The
                ' two calls, for 199 and 200, therefore split the list between them.
                If Me.lstRanking.Items(j).indice = iComUnico Then
                    Me.lstLog.Items.Add(New addLista("Generando ... " & Me.lstRanking.Items(j).nombre, 0, 0))
                    Me.lstLog.TopIndex = Me.lstLog.Items.Count - 1
                    Me.Refresh()
                    ' Dispatch is on the item's position in lstRanking, not on indice2. Reordering
                    ' or inserting ranking items in the load code changes which routine runs.
                    ' WelrodorLio_Sacar_Ranking_Varios receives that same position.
                    Select Case j
                        Case 0 : Call WelrodorLio_Sacar_Ranking_Goles()
                        Case 1 : Call WelrodorLio_Sacar_Ranking_Remates()
                        Case 2, 3, 4 : Call WelrodorLio_Sacar_Ranking_Varios(j) '// Faltas Faltas recibidas Centros al área
                        Case 5 : Call WelrodorLio_Sacar_Ranking_Porteros()
                        Case 6, 7, 8 : Call WelrodorLio_Sacar_Ranking_Varios(j) '// Goles Tarjetas
                    End Select
                    ' Every ranking is saved to the same sFicheroDes and logged with (2, j) before
                    ' the next one starts.
                    Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
                    Call WelrodorLio_Log_Grabar(2, j)
                    Me.lstRanking.SetItemChecked(j, True)
                End If
            End If
        Next

        bdEst.Close()

    End Sub

    ''' <summary>
    ''' Returns the highest idCompe of the matching rows, found by sorting descending and reading
    ''' the first row, or -1 when no row matches. Trim turns the integer into text for the query.
    ''' </summary>
    Public Function Sacar_idCompe(ByVal iComUnico As Integer) As Integer
        Dim registros As ADODB.Recordset
        Dim idCompe As Integer = -1

        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idCompeUnico = " & Trim(iComUnico)
        sql = sql & "   AND idEstado = 0" '// Confirmada
        sql = sql & " ORDER BY idCompe DESC"

        registros = New ADODB.Recordset
        registros.Open(sql, bdMySQL)
        If Not registros.EOF Then
            idCompe = registros("idCompe").Value
        End If
        registros.Close()
        registros = Nothing

        Sacar_idCompe = idCompe

    End Function

    ''' <summary>
    ''' Sets both columns of each checklist pair: the left list holds what is still to generate and
    ''' the OK list what is already done. A flag set to False marks the whole list as done. An index
    ''' of -1 marks everything as pending. Otherwise positions 0 to the index are marked done.
    ''' </summary>
    Sub WelrodorLio_Preparar_Check()
        Dim j As Integer
        ' The single-day modes force indClf to -1, so all their graphics are ticked for generation
        ' whatever the log holds.
        If iProcedencia = OPC_LIGA_DIVISION_1 Or iProcedencia = OPC_LIGA_DIVISION_1y2 Then
            indClf = -1
        End If
        '// Si es -1 => Todos por generar
        If bClf = True Then '// Clasificación
            If indClf = -1 Then ' // Ninguno marcado
                For j = 0 To Me.lstGraficos.Items.Count - 1
                    Me.lstGraficos.SetItemChecked(j, True)
                    Me.lstGraficosOK.SetItemChecked(j, False)
                Next
            Else
                ' Example: indClf 2 with five items marks positions 0 to 2 as done, and the loop
                ' below ticks positions 3 and 4 for generation. When indClf is -1 that loop starts
                ' at 0 and repeats the pending marking.
                For j = 0 To indClf
                    Me.lstGraficos.SetItemChecked(j, False)
                    Me.lstGraficosOK.SetItemChecked(j, True)
                Next
            End If
            For j = indClf + 1 To Me.lstGraficos.Items.Count - 1
                Me.lstGraficos.SetItemChecked(j, True)
                Me.lstGraficosOK.SetItemChecked(j, False)
            Next
        Else
            For j = 0 To Me.lstGraficos.Items.Count - 1
                Me.lstGraficos.SetItemChecked(j, False)
                Me.lstGraficosOK.SetItemChecked(j, True)
            Next
        End If

        If bRkg = True Then '// Rankings
            If indRkg = -1 Then ' // Ninguno marcado
                For j = 0 To Me.lstRanking.Items.Count - 1
                    Me.lstRanking.SetItemChecked(j, True)
                    Me.lstRankingOK.SetItemChecked(j, False)
                Next
            Else
                ' Only positions 0 to indRkg are changed here; ranking items after that index keep
                ' whatever tick they already had.
                For j = 0 To indRkg
                    Me.lstRanking.SetItemChecked(j, False)
                    Me.lstRankingOK.SetItemChecked(j, True)
                Next
            End If
        Else
            For j = 0 To Me.lstRanking.Items.Count - 1
                Me.lstRanking.SetItemChecked(j, False)
                Me.lstRankingOK.SetItemChecked(j, True)
            Next
        End If

        If bRec = True Then '// Records
            If indRec = -1 Then ' // Ninguno marcado
                For j = 0 To Me.lstRecords.Items.Count - 1
                    Me.lstRecords.SetItemChecked(j, True)
                    Me.lstRecordsOK.SetItemChecked(j, False)
                Next
            Else
                ' The records list follows the same pattern, using indRec: positions 0 to indRec
                ' are marked done.
                For j = 0 To indRec
                    Me.lstRecords.SetItemChecked(j, False)
                    Me.lstRecordsOK.SetItemChecked(j, True)
                Next
            End If
        Else
            For j = 0 To Me.lstRecords.Items.Count - 1
                Me.lstRecords.SetItemChecked(j, False)
                Me.lstRecordsOK.SetItemChecked(j, True)
            Next
        End If

    End Sub
    ''' <summary>
    ''' The log list is owner-drawn (DrawMode is set on load), so every line's text is painted here.
    ''' indice2 99 gives bold blue, 88 gives bold red, and any other value gives black in the list's
    ''' own font.
    ''' </summary>
    Private Sub lstLog_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstLog.DrawItem

        ' A negative index arrives when the list has no item to draw, so nothing is painted.
        If e.Index < 0 Then Exit Sub
        Select Case Me.lstLog.Items(e.Index).indice2
            Case 99
                ' Using disposes the bold font and the brush after each line, so repeated redraws
                ' do not pile up GDI objects.
                Using fnt As New System.Drawing.Font(e.Font, FontStyle.Bold), brs As New SolidBrush(Color.Blue)
                    e.Graphics.DrawString(Me.lstLog.Items(e.Index).ToString(), _
                                      fnt, _
                                       brs, _
                                       e.Bounds)
                End Using

            Case 88
                Using fnt As New System.Drawing.Font(e.Font, FontStyle.Bold), brs As New SolidBrush(Color.Red)
                    e.Graphics.DrawString(Me.lstLog.Items(e.Index).ToString(), _
                                      fnt, _
                                       brs, _
                                       e.Bounds)
                End Using
            Case Else
                Using brs As New SolidBrush(Color.Black)
                    e.Graphics.DrawString(Me.lstLog.Items(e.Index).ToString(), _
                                      e.Font, _
                                       brs, _
                                       e.Bounds)
                End Using
        End Select

    End Sub

    Private Sub lstLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLog.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Builds the season-start table without running Chequear_Datos_Entrada or updating the finish
    ''' time. The closing message shows whatever sFicheroFin and sHoraFin currently hold, with an
    ''' .eps extension.
    ''' </summary>
    Private Sub btn_Cuadro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cuadro.Click
        '// Crear Directorio temporal
        Call Crear_Directorios("c:", Variables_Globales.DIR_ELRANEX_PLANTILLAS_TEMPORALES)
        '// Preparar programa Illustrator
        Call Arrancar_Illustrator_CS4()
        '//Preparar_Plantilla-Logo Nombre Compe
        Call WelrodorLio_Preparar_Ficheros_Ligas_Españolas_Plantilla_para_Cuadro()
        '// Creación de los Gráficos ==============================================================================================================
        Call Crear_Cuadro_Inicio_Temporada()

        Call MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & sFicheroFin & "_" & sHoraFin & ".eps", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Returns False at the first failed check, after showing that check's message, and returns
    ''' True only when every check for the current mode passes. The checks run in a fixed order: 1st
    ''' division, 2nd division, then the four groups in order, then the single-day confirmations.
    ''' </summary>
    Public Function Chequear_Datos_Entrada() As Boolean
        Chequear_Datos_Entrada = False

        '// 0. 1º División: Jornada Actual/Siguiente
        If Me.cb_1d.SelectedIndex < 0 Then
            Call MsgBox("Debe indicar la JORNADA ACTUAL o A JUGAR de 1ª División", MsgBoxStyle.Exclamation, "")
            Exit Function
        Else
            Select Case iProcedencia
                Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B
                    ' The selected current matchday must equal the last classified matchday in the
                    ' text box. Both are compared as trimmed text, so 12 against "12" passes.
                    If Trim(Me.cb_1d.SelectedItem.indice) <> Trim(txt_1d.Text) Then
                        Call MsgBox("La jornada ACTUAL de 1ª División debería coincidir con la ÚLTIMA jornada de Clasificación", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                    If Me.cb_1d_sig.SelectedIndex < 0 Then
                        Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 1ª División", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
            End Select
        End If

        '// 0. 2º División: Jornada Actual/Siguiente
        Select Case iProcedencia
            ' The 2nd division's current matchday is required in every mode except 1st division
            ' only. The equality and next-matchday checks below apply only in the multi-league
            ' modes.
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B, OPC_LIGA_DIVISION_1y2
                If Me.cb_2d.SelectedIndex < 0 Then
                    Call MsgBox("Debe indicar la JORNADA ACTUAL o A JUGAR de 2ª División", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
        End Select

        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B
                ' Here cb_2d is known to have a selection, because the block above exits on a
                ' negative index in these same modes.
                If Trim(Me.cb_2d.SelectedItem.indice) <> Trim(txt_2d.Text) Then
                    Call MsgBox("La jornada ACTUAL de 2ª División debería coincidir con la ÚLTIMA jornada de Clasificación", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If Me.cb_2d_sig.SelectedIndex < 0 Then
                    Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª División", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
        End Select

        '// 1. 2ª B GRUPO 1: Jornada Actual/Siguiente
        Select Case iProcedencia
            ' Each of the four group blocks runs only in the mode with groups: it requires a
            ' current matchday equal to the group's text box and then a next matchday.
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                If Me.cb_2b1.SelectedIndex < 0 Then
                    Call MsgBox("Debe indicar la JORNADA de 2ª B GRUPO 1", MsgBoxStyle.Exclamation, "")
                    Exit Function
                Else
                    If Trim(Me.cb_2b1.SelectedItem.indice) <> Trim(txt_2b1.Text) Then
                        Call MsgBox("La jornada ACTUAL de 2ª B GRUPO 1 debería coincidir con la ÚLTIMA jornada de Clasificación", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                    If Me.cb_2b1_sig.SelectedIndex < 0 Then
                        Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 1", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                End If
        End Select


        '// 1. 2ª B GRUPO 2: Jornada Actual/Siguiente
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                If Me.cb_2b2.SelectedIndex < 0 Then
                    Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 2", MsgBoxStyle.Exclamation, "")
                    Exit Function
                Else
                    If Trim(Me.cb_2b2.SelectedItem.indice) <> Trim(txt_2b2.Text) Then
                        Call MsgBox("La jornada ACTUAL de 2ª B GRUPO 2 debería coincidir con la ÚLTIMA jornada de Clasificación", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                    If Me.cb_2b2_sig.SelectedIndex < 0 Then
                        Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 2", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                End If
        End Select



        '// 1. 2ª B GRUPO 3: Jornada Actual/Siguiente
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                If Me.cb_2b3.SelectedIndex < 0 Then
                    Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 3", MsgBoxStyle.Exclamation, "")
                    Exit Function
                Else
                    If Trim(Me.cb_2b3.SelectedItem.indice) <> Trim(txt_2b3.Text) Then
                        Call MsgBox("La jornada ACTUAL de 2ª B GRUPO 3 debería coincidir con la ÚLTIMA jornada de Clasificación", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                    If Me.cb_2b3_sig.SelectedIndex < 0 Then
                        Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 3", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                End If
        End Select


        '// 1. 2ª B GRUPO 4: Jornada Actual/Siguiente
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                If Me.cb_2b4.SelectedIndex < 0 Then
                    Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 4", MsgBoxStyle.Exclamation, "")
                    Exit Function
                Else
                    If Trim(Me.cb_2b4.SelectedItem.indice) <> Trim(txt_2b4.Text) Then
                        Call MsgBox("La jornada ACTUAL de 2ª B GRUPO 4 debería coincidir con la ÚLTIMA jornada de Clasificación", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                    If Me.cb_2b4_sig.SelectedIndex < 0 Then
                        Call MsgBox("Debe indicar la JORNADA SIGUIENTE de 2ª B GRUPO 4", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                End If
        End Select

        Select Case iProcedencia
            ' A GreenYellow background on the combo marks the matchday as the one to be played. If
            ' the last classified matchday in the text box is already higher than the selection,
            ' the user is asked about selection + 1. For example, text 20 with 19 selected asks
            ' about matchday 20. Yes cancels so the choice can be corrected, and No carries on.
            Case OPC_LIGA_DIVISION_1, OPC_LIGA_DIVISION_1y2
                '// Comprobar que el usuario es consciente de que la Jornada a jugar es "Siguiente" o "Hoy"
                If Me.cb_1d.BackColor = Color.GreenYellow Then '// La jornada a jugar
                    If CInt(txt_1d.Text) > Me.cb_1d.SelectedItem.indice Then '// Si la Última Jornada ya es mayor que la que muestra el cb_1d
                        SiNo = MsgBox("¿ LA JORNADA A DISPUTAR DE 1ª DIVISIÓN NO DEBERÍA SER LA JORNADA " & Trim(Me.cb_1d.SelectedItem.indice + 1) & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")
                        If SiNo = MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                End If
        End Select


        Select Case iProcedencia
            Case OPC_LIGA_DIVISION_1y2
                ' Applies the same GreenYellow confirmation to the 2nd division, only in the
                ' 1st-and-2nd single-day mode.
                If Me.cb_2d.BackColor = Color.GreenYellow Then '// La jornada a jugar
                    If CInt(txt_2d.Text) > Me.cb_2d.SelectedItem.indice Then '// Si la Última Jornada ya es mayor que la que muestra el cb_2d
                        SiNo = MsgBox("¿ LA JORNADA A DISPUTAR DE 2ª DIVISIÓN NO DEBERÍA SER LA JORNADA " & Trim(Me.cb_2d.SelectedItem.indice + 1) & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")
                        If SiNo = MsgBoxResult.Yes Then
                            Exit Function
                        End If
                    End If
                End If
        End Select

        ' Reached only when no check above exited first.
        Chequear_Datos_Entrada = True

    End Function
End Class

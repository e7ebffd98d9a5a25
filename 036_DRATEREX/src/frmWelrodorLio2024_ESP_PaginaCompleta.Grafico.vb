' Windows Forms handlers load results, upcoming fixtures, pool detail and standings into the
' form's grids, and a generation path turns those grids into an Illustrator page.
' btn_Generar_Modelo1 shows a modal chooser and then reads the shared model number and template
' name. It calls WelrodorLio_Futbol_Preparar_Grafico_2024, which starts Illustrator and prepares
' the working files. WelrodorLio_Futbol_Rellenar_Grafico_2024 then opens the working file through
' COM and writes grid contents into named text frames, one set per competition. The page is saved
' as AI, EPS and PDF and Illustrator is closed. The grids must already be filled when generation
' starts, and appRef, documentRef, sFicheroDes and sFicheroFin are shared fields that carry state
' between these steps.
Imports DRATEREX.Modulos_Funciones_MIRARIX
Imports DRATEREX.Modulos_Rankings
Imports DRATEREX.Modulos_OddsEdition_Impresa

Partial Public Class frmWelrodorLio2024_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    Private Sub btn_Prox2_Click(sender As Object, e As EventArgs) Handles btn_Prox2.Click
        ' Fills dgvPRO2 from the next-round and phase text boxes first, because the header and
        ' layout calls that follow work on whatever the fill produced.
        Rellenar_Resultados(dgvPRO2, txt_ProxJor2.Text, txt_FasCLF2.Text, 2)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvPRO2, False)
        Reorganizar_Controles()
        Me.Refresh()
    End Sub


    Private Sub btn_Res2B1_Click(sender As Object, e As EventArgs) Handles btn_Res2B1.Click
        ' The round text box is passed as the TextBox itself, not its text, so the callee can
        ' write into it. When the date option is checked, the box is cleared afterwards and the
        ' group is laid out again around the standings and results grids.
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B1, txt_Com2b1.Text, txt_JorCLF2b1.Text, txt_Jor2B1, 79, False, chkFecha1.Checked)
        If chkFecha1.Checked Then
            txt_Jor2B1.Text = ""
            Reorganizar_Controles_2b(GroupBoxRES2b1, dgvCLF2B1, dgvRES2B1)
        End If
    End Sub


    Private Sub btn_Res2B2_Click(sender As Object, e As EventArgs) Handles btn_Res2B2.Click
        ' Mirrors the handler above for the second group, using its own controls and chkFecha2.
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B2, txt_Com2b2.Text, txt_JorCLF2b2.Text, txt_Jor2B2, 80, False, chkFecha2.Checked)
        If chkFecha2.Checked Then
            txt_Jor2B2.Text = ""
            Reorganizar_Controles_2b(GroupBoxRES2b2, dgvCLF2B2, dgvRES2B2)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the per-round player rankings. lista_jugadores_F9 is replaced first so that stats
    ''' from a previous run do not pile up. Only dgvRES1 rows whose ESTADO equals exactly "FullTime"
    ''' get their F9 file downloaded and parsed, and other states are skipped. iCom and iTem pass
    ''' straight through to the download and parse calls.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Partidos_Jornada(ByVal iCom As Integer, ByVal iTem As Integer)
        Dim sqltmp As String, xf As Short

        lista_jugadores_F9 = New List(Of lista_datos_F9_Stat)
        With dgvRES1
            For xf = 0 To dgvRES1.RowCount - 1
                If dgvRES1.Item("ESTADO", xf).Value = "FullTime" Then
                    sqltmp = Omo_Descargar_Fichero(lstLog, "F9", iCom, iTem, dgvRES1.Item("idPartido", xf).Value, 0, True)

                    ' Parses the downloaded content for this match id, feeding the player list
                    ' that the ranking calls below read.
                    Leer_Xml_F9(iCom, iTem, dgvRES1.Item("idPartido", xf).Value, sqltmp)
                End If
            Next
        End With

        ' A bound DataGridView cannot have Rows.Clear called on it, so the grid is unbound first.
        ' Only the shots grid is cleared this way; the assists and saves grids are simply rebound.
        If dgvEST_REM_JUG_JOR.RowCount > 0 Then
            dgvEST_REM_JUG_JOR.DataSource = Nothing
            dgvEST_REM_JUG_JOR.Rows.Clear()
        End If
        ' All three rankings use the same first and last arguments and differ only in the stat
        ' index and label (2 shots, 3 assists, 4 saves), each followed by the same header
        ' formatting.
        dgvEST_REM_JUG_JOR.DataSource = WelrodorLio_Rellenar_Ranking_Jornada(2, 2, "Remates", 6)    'REMATES
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_JUG_JOR, 2, 15)
        dgvEST_ASI_JUG_JOR.DataSource = WelrodorLio_Rellenar_Ranking_Jornada(2, 3, "Asistencias", 6)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_ASI_JUG_JOR, 2, 15)
        dgvEST_PAR_JUG_JOR.DataSource = WelrodorLio_Rellenar_Ranking_Jornada(2, 4, "Paradas", 6)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_JUG_JOR, 2, 15)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Loads the pool detail grid from the competition and round typed in the two text boxes.
        WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgvQUI, txt_ComQui.Text, txt_JorQui.Text)
    End Sub

    Private Sub btn_Generar_Modelo1_Click(sender As Object, e As EventArgs) Handles btn_Generar_Modelo1.Click
        Dim xFrm As Frm_EligeModelo, sFicFinal As String

        ' ShowDialog blocks until the chooser closes, so the shared model and template values are
        ' read only after the choice is made.
        xFrm = New Frm_EligeModelo()
        xFrm.ShowDialog()
        ' The final file name is the template name with every "Plantilla_" removed, e.g.
        ' "Plantilla_Futbol" gives "Futbol".
        sFicFinal = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")

        Me.Cursor = Cursors.WaitCursor
        WelrodorLio_Futbol_Preparar_Grafico_2024(iModeloGraficoPaginaCompletaElegido, nbPlantillaPaginaCompletaElegido, sFicFinal, ChkActPlantilla.Checked)
        Me.Cursor = Cursors.Default
        ' The message shows a path built from "C:", the graphics directory and "Futbol", not the
        ' exact file names that were saved.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2024 & "Futbol", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' PREPARAR PÁGINA COMPLETA CON PESATAÑAS
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_2024(ByVal iModelo As Short, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        ' Illustrator is started before the files are prepared. If preparation does not return
        ' True, nothing is filled or saved and no message appears.
        Arrancar_Illustrator()

        If WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) = True Then
            Me.Cursor = Cursors.WaitCursor

            ' Filling happens between preparation and saving, so every text frame is set before
            ' any of the four saves.
            WelrodorLio_Futbol_Rellenar_Grafico_2024(iModelo)

            'Grabamos el gráfico para esta página
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            ' The working file sFicheroDes is saved first, then the final name gets three copies.
            ' sFicheroFin carries no extension, so each format adds its own.
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
            WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")
            WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")

            ' Missing.Value leaves Close at its default saving behaviour. Both shared references
            ' are cleared and the application quit, so a later run has to obtain a new Illustrator
            ' instance.
            appRef.ActiveDocument.Close(System.Reflection.Missing.Value)
            documentRef = Nothing
            appRef.Quit()
            appRef = Nothing

            Me.Cursor = Cursors.Default

            MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & sFicheroFin, MsgBoxStyle.Information, "")

        End If

    End Sub

    ''' <summary>
    ''' Opens the working file through its own COM reference. The pool and the two main standings
    ''' are always filled, and the rest depends on iModelo. A model outside 1–6 matches neither
    ''' Select block, so only the pool and the two main competitions are written.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_2024(ByVal iModelo As Short)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes, System.Reflection.Missing.Value, System.Reflection.Missing.Value)

        '********************
        'RELLENAR QUINIELA  *
        '********************
        WelrodorLio_Rellenar_Quiniela_2024(dgvQUI)

        '************************************************
        'RELLENAMOS LA ESTADISTICA DE EL ESTADIO ACUMULADA
        '************************************************
        Select Case iModelo
            ' Models 1, 2, 3 and 6 pass no fourth stats grid and use 5 rows. Model 4 adds the
            ' fouls grid with 8, and model 5 adds it with 5.
            Case 1, 2, 3, 6
                WelrodorLio_RellenarDatosJornada(dgvEST_GOL_JUG_ACU, dgvEST_ASI_JUG_ACU, dgvEST_PAR_JUG_ACU, Nothing, dgvCIFRAS, 5, 3, iModelo)
            Case 4
                WelrodorLio_RellenarDatosJornada(dgvEST_GOL_JUG_ACU, dgvEST_ASI_JUG_ACU, dgvEST_PAR_JUG_ACU, dgvEST_FAL_JUG_ACU, dgvCIFRAS, 8, 3, iModelo)
            Case 5
                WelrodorLio_RellenarDatosJornada(dgvEST_GOL_JUG_ACU, dgvEST_ASI_JUG_ACU, dgvEST_PAR_JUG_ACU, dgvEST_FAL_JUG_ACU, dgvCIFRAS, 5, 3, iModelo)
        End Select

        '************************
        'CLASIFICACION PRIMERA
        '************************
        RellenarTextItem("GRF_COM_23/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF1.Text))
        ' The number passed to each fill call matches the id in its "GRF_COM_<id>" group path, so
        ' the competition id is what selects the Illustrator group. Only competition 23 also gets
        ' the last-five-results block.
        WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF1, 23, True, 7, 18)
        WelrodorLio_Rellenar_Grafico_Clasificacion_Res_5ult_2024(dgvCLF1, 23)
        WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRES1, 23, dgvPRO1, True)

        '************************
        'CLASIFICACION SEGUNDA
        '************************
        RellenarTextItem("GRF_COM_102/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF2.Text))
        WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF2, 102, False, 6, 19)
        WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRES2, 102, dgvPRO2, True)

        '*******************************************************************************************
        'RELLENAMOS EL RESTO DE CLASIFICACIONES, RESULTADOS Y PROXIMOS PARTIDOS PARA LAS OTRAS LIGAS
        '*******************************************************************************************
        Select Case iModelo
            Case 1
                ' Model 1 adds competition 903, the two groups 2180 and 2181, and competitions 8
                ' and 21. The non-main leagues use the two-column results layout instead of the
                ' results-plus-fixtures column.
                RellenarTextItem("GRF_COM_903/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_LFE.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_LFE, 903, False, 3, 15)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes_LFE, 903, dgvPRO_LFE, True)

                RellenarTextItem("GRF_COM_2180/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF2b1.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF2B1, 2180, False, 5, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRES2B1, 2180)
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF2B2, 2181, False, 5, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRES2B2, 2181)

                RellenarTextItem("GRF_COM_8/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ING.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ING, 8, False, 6, 18)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ING, 8)

                RellenarTextItem("GRF_COM_21/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ITA.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ITA, 21, False, 6, 18)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ITA, 21)

            Case 2
                ' Model 2 adds 903, 8, 21, 22 and 24, with no group standings.
                RellenarTextItem("GRF_COM_903/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_LFE.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_LFE, 903, False, 3, 15)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes_LFE, 903, dgvPRO_LFE, True)

                RellenarTextItem("GRF_COM_8/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ING.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ING, 8, False, 6, 18)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ING, 8)

                RellenarTextItem("GRF_COM_21/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ITA.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ITA, 21, False, 6, 18)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ITA, 21)

                RellenarTextItem("GRF_COM_22/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ALE.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ALE, 22, False, 6, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ALE, 22)

                RellenarTextItem("GRF_COM_24/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_FRA.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_FRA, 24, False, 6, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_FRA, 24)

            Case 3
                ' Models 3 and 5 add only competition 903.
                RellenarTextItem("GRF_COM_903/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_LFE.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_LFE, 903, False, 3, 15)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes_LFE, 903, dgvPRO_LFE, True)

            Case 4
                ' Model 4 labels the next two rounds by adding to the current round, e.g. "20"
                ' gives "Jornada 21" and "Jornada 22". The text must be numeric for CInt to
                ' convert it.
                RellenarTextItem("GRF_COM_23/CABECERA/CAB_JOR_1P", "Jornada " & Trim(CInt(txt_JorCLF1.Text) + 1))
                RellenarTextItem("GRF_COM_23/CABECERA/CAB_JOR_2P", "Jornada " & Trim(CInt(txt_JorCLF1.Text) + 2))
                WelrodorLio_Rellenar_Grafico_ColumnaProximospartidos_2024(DgvPRO1_2, 23)

            Case 5
                RellenarTextItem("GRF_COM_903/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_LFE.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_LFE, 903, False, 3, 15)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes_LFE, 903, dgvPRO_LFE, True)

            Case 6

                ' Model 6 is model 1 without 903, plus 22 and 24.
                RellenarTextItem("GRF_COM_2180/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF2b1.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF2B1, 2180, False, 5, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRES2B1, 2180)
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF2B2, 2181, False, 5, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRES2B2, 2181)

                RellenarTextItem("GRF_COM_8/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ING.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ING, 8, False, 6, 18)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ING, 8)

                RellenarTextItem("GRF_COM_21/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ITA.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ITA, 21, False, 6, 18)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ITA, 21)

                RellenarTextItem("GRF_COM_22/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_ALE.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_ALE, 22, False, 6, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_ALE, 22)

                RellenarTextItem("GRF_COM_24/CABECERA/CAB_JOR", "Jornada " & Trim(txt_JorCLF_FRA.Text))
                WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvCLF_FRA, 24, False, 6, 16)
                WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgvRes_FRA, 24)


        End Select

    End Sub

    ''' <summary>
    ''' Writes a grid into the CUADRO text frames one column at a time, starting at column index 2.
    ''' A column is used only while iC &lt;= RowCount + 1, e.g. 4 rows allow columns 2–5. Column iC
    ''' goes to frames numbered iC - 1, so column 2 fills CUADRO_RES1 and CUADRO_FON1.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Cuadro(ByVal dgv As DataGridView)
        Dim sCadena As String, sFondo As String, iC As Short

        For iC = 2 To dgv.ColumnCount - 1
            If iC <= dgv.RowCount + 1 Then
                sCadena = ""
                sFondo = ""
                For xf = 0 To dgv.RowCount - 1
                    ' Lines are joined with carriage returns. An empty cell still adds a space, so
                    ' line n in every frame always matches row n.
                    If sCadena <> "" Then
                        sCadena = sCadena & Chr(13)
                    End If
                    If sFondo <> "" Then
                        sFondo = sFondo & Chr(13)
                    End If
                    If Trim(dgv.Item(iC, xf).Value) = "" Then
                        sCadena = sCadena & " "
                        sFondo = sFondo & " "
                    Else
                        sCadena = sCadena & Trim(dgv.Item(iC, xf).Value)
                        ' "p" marks a filled cell in the background string and a space marks an
                        ' empty one. That string is written only when bTextFace is True; otherwise
                        ' the background frame is emptied and rectangles are drawn below.
                        sFondo = sFondo & "p"
                    End If

                Next
                appRef.ActiveDocument.TextFrames.Item("CUADRO_RES" & Trim(iC - 1)).Contents = sCadena
                If Variables_Globales_EPS.bTextFace = True Then
                    appRef.ActiveDocument.TextFrames.Item("CUADRO_FON" & Trim(iC - 1)).Contents = sFondo
                Else
                    appRef.ActiveDocument.TextFrames.Item("CUADRO_FON" & Trim(iC - 1)).Contents = ""

                End If
            End If
        Next

        If bTextFace = False Then
            newLayer = appRef.ActiveDocument.Layers.Item("DATOS CUADRO").Layers.Item("FONDOS")
            ' The rectangles go into a new AUX_FONDOS group inside the FONDOS sublayer of "DATOS
            ' CUADRO", which has to exist in the template.
            newGroup = newLayer.GroupItems.Add()
            newGroup.Name = UCase("AUX_FONDOS")

            ' Each cell is an 11.5-point square and cells step 13.5 points, rightwards per column
            ' and downwards per row. For example, the second used column's second row starts at x
            ' 191.5, y 360.5 and spans to 203, 349.
            xIni = 178 : xIncre = 11.5
            yIncre = 11.5

            For iC = 2 To dgv.ColumnCount - 1
                If iC <= dgv.RowCount + 1 Then
                    yIni = 374
                    For xf = 0 To dgv.RowCount - 1
                        If Trim(dgv.Item(iC, xf).Value) <> "" Then
                            ' The shared T_Array_Barras is set to a closed five-point path (the
                            ' first corner is repeated) just before eps_Crear_Fondo is called for
                            ' this cell.
                            T_Array_Barras = {New Object() {xIni, yIni}, New Object() {xIni + xIncre, yIni}, New Object() {xIni + xIncre, yIni - yIncre}, New Object() {xIni, yIni - yIncre}, New Object() {xIni, yIni}}
                            eps_Crear_Fondo(1, 221, 234, 196, 0, 0, 0, 0, 1, 0)

                        End If
                        ' y moves down for every row, empty or not, so rectangles stay aligned
                        ' with the text lines.
                        yIni = yIni - 13.5
                    Next
                    xIni = xIni + 13.5
                End If
            Next
        End If

    End Sub

    Private Sub btn_CargarGarbeto_Click(sender As Object, e As EventArgs) Handles btn_CargarGarbeto.Click
        Me.Cursor = Cursors.WaitCursor

        ' Each competition is read through its Garbeto id for the season typed in the box.
        ' lista_Xml_F3 is reused as a staging field, and each result is bound to its grid before
        ' the next read replaces it.
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(23, txt_idSeasonElvitra.Text))
        dgvCLF1.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(102, txt_idSeasonElvitra.Text), 2)
        dgvCLF2.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(8, txt_idSeasonElvitra.Text), 2)
        dgvCLF_ING.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(24, txt_idSeasonElvitra.Text), 2)
        dgvCLF_FRA.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(21, txt_idSeasonElvitra.Text), 2)
        dgvCLF_ITA.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(22, txt_idSeasonElvitra.Text), 2)
        dgvCLF_ALE.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(99, txt_idSeasonElvitra.Text), 2)
        dgvCLF_POR.DataSource = lista_Xml_F3

        Me.Refresh()
        Me.Cursor = Cursors.Default
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", vbInformation)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim xFrm As FrmElraNex2024_DatosLigaX

        ' Opened with Show rather than ShowDialog, so it runs alongside this form.
        xFrm = New FrmElraNex2024_DatosLigaX()
        xFrm.Show()
    End Sub

    ''' <summary>
    ''' Sets the round and internal competition id text boxes from the highest round in
    ''' Clasificacion for the given unique competition id, considering only competitions with
    ''' idEstado 0.
    ''' </summary>
    Public Sub WelrodorLio_Get_DatosCompe_Con_idUnico(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, txtJor As TextBox, sComUnico As String)

        Dim sqltmp As String
        With dgv
            'Leemos la información de la nueva competición
            sqltmp = "SELECT MAX(Jornada) as Jornada, CLF.idCompe as idCompe"
            sqltmp = sqltmp & " FROM Clasificacion CLF"
            sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
            ' ODBC binds "?" markers by position, not by name, so the name given to AddWithValue
            ' has no effect and parameter order is what matters.
            sqltmp = sqltmp & " WHERE COM.idCompeUnico = ?"
            sqltmp = sqltmp & "   AND COM.idEstado = 0"

            Dim dt1 As DataTable = New DataTable

            Try
                Dim da1 As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da1.SelectCommand.Parameters.AddWithValue("idCompeUnico", sComUnico)
                da1.Fill(dt1)
                da1.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString())
                Exit Sub
            End Try

            ' MAX without GROUP BY returns a single row even when nothing matches, with NULL
            ' values, so the NULL checks, not the row count, decide whether the boxes change.
            If dt1.Rows.Count > 0 AndAlso Not IsDBNull(dt1.Rows(0)("Jornada")) AndAlso Not IsDBNull(dt1.Rows(0)("idCompe")) Then
                txtJor.Text = Trim(dt1.Rows(0)("Jornada"))
                txtCom.Text = Trim(dt1.Rows(0)("idCompe"))
                ' The standings round box gets the same value as the round box.
                txtJorCLF.Text = Trim(dt1.Rows(0)("Jornada"))
            End If

            dt1 = Nothing
        End With

    End Sub


End Class

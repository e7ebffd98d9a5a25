''' <summary>
''' Loads a football competition's standings, round results and next-round fixtures for one season
''' from the Elvitra feed into three grids (dgvCLF, dgvRES, dgvPRO). It then fills an Illustrator
''' template with one block per checked group. The first Paint sets the season and the competition
''' list, btn_Cargar_Click checks the ids and calls Cargar_Datos_Grupos, and that call enables
''' btn_Generar_Grafico only when loading succeeds. Generating picks a template by the number of
''' checked groups and hands over to WelrodorLio_Grupos_Preparar_Grafico, which opens Illustrator,
''' calls RellenarGraficoGrupos, saves several formats and quits. The grids, lstGrupos and the
''' shared appRef, documentRef, activeLayer and lista_Xml_F3 carry state between these steps.
''' </summary>
Public Class frmWelrodorLio_2024_Grupos

    ''' <summary>
    ''' Set in btn_Generar_Grafico_Click after the numeric check, but the bold marking in
    ''' RellenarGraficoGrupos reads TxtClfMarcar again instead of this field.
    ''' </summary>
    Dim nEquiposAMarcar As Integer 'Este es el máximo de equipos que se puede marcar en el gráfico. Es lo que indique TxtClfMarcar
    ''' <summary>
    ''' Reset to False on Load so the setup block in the Paint handler runs on the first paint only,
    ''' although Paint fires many times.
    ''' </summary>
    Dim bActivate As Boolean
    Dim NumeroDeGruposDelaPlantilla As Short
    ''' <summary>
    ''' Cleared at the start of Cargar_Datos_Grupos and set True only on its last line, so any early
    ''' exit leaves it False and btn_Cargar_Click keeps generation disabled.
    ''' </summary>
    Dim bDatosGruposCargados As Boolean

    ''' <summary>
    ''' Template name pattern whose "X" becomes 1, 2, 4 or 8; for 3 checked groups it yields
    ''' "Plantilla_Futbol_Grupos_4_Equipos_4".
    ''' </summary>
    Public PLANTILLA_FUTBOL_GRUPOS_4EQU_X As String = "Plantilla_Futbol_Grupos_X_Equipos_4"
    ''' <summary>
    ''' Output name pattern; "X" is replaced by the competition name, "_Grupos_" and the group
    ''' count, e.g. "Futbol_Compe_Champions_Grupos_4".
    ''' </summary>
    Public DEST_FUTBOL_2_COMPE As String = "Futbol_Compe_X"

    Private Sub frmWelrodorLio2024_Grupos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form opens at the same screen position as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        bActivate = 0
    End Sub


    Private Sub frmWelrodorLio2024_Grupos_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim nAno As Integer

        ' Setup waits for the first paint so the controls exist and are shown before the season
        ' and list are filled.
        If bActivate = 0 Then
            bActivate = 1

            nAno = My.Computer.Clock.LocalTime.Year
            ' Seasons are named by the year they start in: in March 2025 the season is 2024, in
            ' September 2025 it is 2025.
            If My.Computer.Clock.LocalTime.Month > 6 Then
                txt_idSeasonElvitra.Text = Trim(CStr(nAno))
            Else
                txt_idSeasonElvitra.Text = Trim(CStr(nAno - 1))
            End If

            ' The season text must already be set, because each competition item copies it when it
            ' is created.
            cargarCompeticiones(cbCompe)
            txt_nbCompe.Text = ""
            ' Two teams per group are marked in bold by default.
            TxtClfMarcar.Text = "2"

        End If
    End Sub
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        Me.Cursor = Cursors.WaitCursor
        ' A non-numeric id is rejected before any lookup or download is tried.
        Dim iIdCompe As Integer, iIdSeason As Integer
        If Not Integer.TryParse(txt_idCompeElvitra.Text, iIdCompe) OrElse Not Integer.TryParse(txt_idSeasonElvitra.Text, iIdSeason) Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & vbCr & vbCr & "COMPROBAR el id de Competición y el id Season de ELVITRA", MsgBoxStyle.Exclamation, "")
            btn_Generar_Grafico.Enabled = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The sport goes into a shared variable rather than a local one.
        idDeporteGarbeto = GetDeporteGarbetoDeCompeticion(iIdCompe)
        ' -1 means the competition is missing from the Garbeto database. Loading goes on with
        ' sport 1 and the feed's team names.
        If idDeporteGarbeto = -1 Then
            MsgBox("ERROR!!!. La competicion elegida, código Elvitra = " & Trim(txt_idCompeElvitra.Text) & ", no esta definida en la base de datos Garbeto. Se continua con el gráfico pero los nombres de los equipos seran los de los ficheros Elvitra, puedes cambairlos en el Flex.",
                       MsgBoxStyle.Critical,
                       "Atención")
            idDeporteGarbeto = 1
        End If
        ' Passing False makes Cargar_Datos_Grupos rebuild and re-check the group list.
        Cargar_Datos_Grupos(False)
        If Not bDatosGruposCargados Then
            btn_Generar_Grafico.Enabled = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        btn_Generar_Grafico.Enabled = True
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' Loads everything in a fixed order: standings (the only step that can abort), the competition
    ''' name, the calendar, the current round's results, the next round's fixtures and, when bGrupos
    ''' is False, the group checklist. txt_JorCLF and txt_FasCLF, filled by the standings step,
    ''' drive the later steps.
    ''' </summary>
    Public Sub Cargar_Datos_Grupos(bGrupos As Boolean)
        Dim sGru As String
        Dim nnGrupos As Short

        ' Cleared first so that the early exit below leaves it False.
        bDatosGruposCargados = False


        If WelrodorLio_Descargar_Datos_Clasificacion(CInt(txt_idCompeElvitra.Text),
                                       CInt(txt_idSeasonElvitra.Text),
                                       1,
                                       lstLog) <> True Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & vbCr & vbCr &
                           "COMPROBAR el id de Competición y el id Season de ELVITRA",
                           MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' This fills txt_JorCLF and txt_FasCLF, which the results and fixtures calls below depend
        ' on.
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF,
                                         txt_JorCLF,
                                         txt_FasCLF, True)
        Dim sAliasCompe As String
        sAliasCompe = Sacar_Alias_Competicion_con_idElvitra(CInt(txt_idCompeElvitra.Text))
        ' An empty alias means there is none, so the name of the first element of lista_Xml_F3 is
        ' shown instead.
        If sAliasCompe = "" Then
            txt_nbCompe.Text = lista_Xml_F3(0).nbCompe
        Else
            txt_nbCompe.Text = sAliasCompe
        End If
        ' Unlike the standings download, its result is not checked, so a calendar failure does not
        ' stop the load.
        WelrodorLio_Descargar_Datos_Calendario(CInt(txt_idCompeElvitra.Text),
                                       CInt(txt_idSeasonElvitra.Text),
                                       1,
                                       lstLog)
        Calendario_Comprobar_Jornada_Lista(1)
        txt_Jor.Text = Trim(txt_JorCLF.Text)
        Rellenar_Resultados(dgvRES, txt_JorCLF.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        ' The next round is the current one plus one: round "3" gives "4".
        txt_JorProx.Text = Trim(CStr(CShort(txt_JorCLF.Text) + 1))
        Rellenar_Proxima_Jornada(dgvPRO,
                                     txt_JorProx.Text,
                                     txt_FasCLF.Text,
                                     1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)

        ' A Boolean compared with 0 is True when bGrupos is False.
        If bGrupos = 0 Then
            Dim i As Short
            'Voy a rellenar los grupos
            sGru = ""
            lstGrupos.Items.Clear()
            For i = 0 To dgvCLF.RowCount - 1
                ' A group is added only when it differs from the previous row's, so rows of one
                ' group must be contiguous in dgvCLF; the order A, A, B, A would list A twice.
                If sGru <> dgvCLF.Item("GRUPO", i).Value Then
                    lstGrupos.Items.Add(New addListaChar(dgvCLF.Item("GRUPO", i).Value, dgvCLF.Item("GRUPO", i).Value))
                End If
                sGru = dgvCLF.Item("GRUPO", i).Value
            Next
            ' Every group starts checked, so by default all of them appear in the graphic.
            For nnGrupos = 0 To lstGrupos.Items.Count - 1
                lstGrupos.SetItemChecked(nnGrupos, True)
            Next
        End If
        bDatosGruposCargados = True
    End Sub
    ''' <summary>
    ''' Chooses a template sized for the number of checked groups (capped at 8), builds the output
    ''' name and generates the graphic.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        Dim sPlantilla As String
        Dim nControlGrupos As Short
        Dim sNameDestino As String

        If lstGrupos.CheckedItems.Count > 8 Then
            SiNo = MsgBox("LA COMPETICIÓN TIENE MÁS DE 8 GRUPOS SELECCIONADOS " & vbCr & vbCr &
                           "SI PULSAS CONTINUAR SACARÁ LOS 8 PRIMEROS MARCADOS" & vbCr & vbCr &
                           "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")
            ' 7 is the No answer of MsgBox, so declining stops here; Yes keeps only the first 8
            ' checked groups.
            If SiNo = 7 Then
                Exit Sub
            End If
        End If

        nControlGrupos = lstGrupos.CheckedItems.Count
        If nControlGrupos > 8 Then
            nControlGrupos = 8
        End If

        ' The number of teams to mark is checked only after the more-than-8 question, so a bad
        ' value still ends the run after a Yes.
        If IsNumeric(Trim(TxtClfMarcar.Text)) = False Then
            MsgBox("ERROR: EL NUMERO DE EQUIPOS A MARCAR HA DE SER NÜMERICO.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        nEquiposAMarcar = CInt(Trim(TxtClfMarcar.Text))

        sPlantilla = ""
        ' Zero groups leaves the template name empty; 1 and 2 have exact templates, 3–4 use the
        ' 4-group one and 5–8 the 8-group one. With 5 checked groups the 8-group template is used
        ' and the name ends in "_Grupos_5".
        Select Case nControlGrupos
            Case 0
            Case 1
                sPlantilla = Replace(PLANTILLA_FUTBOL_GRUPOS_4EQU_X, "X", "1")
            Case 2
                sPlantilla = Replace(PLANTILLA_FUTBOL_GRUPOS_4EQU_X, "X", "2")
            Case 3, 4
                sPlantilla = Replace(PLANTILLA_FUTBOL_GRUPOS_4EQU_X, "X", "4")
            Case 5, 6, 7, 8
                sPlantilla = Replace(PLANTILLA_FUTBOL_GRUPOS_4EQU_X, "X", "8")
        End Select
        sNameDestino = Replace(DEST_FUTBOL_2_COMPE, "X", txt_nbCompe.Text & "_Grupos_" & Trim(CStr(nControlGrupos)))
        ' Spaces and dots become underscores: "Europa League" with 2 groups gives
        ' "Futbol_Compe_Europa_League_Grupos_2".
        sNameDestino = Replace(sNameDestino, " ", "_")
        sNameDestino = Replace(sNameDestino, ".", "_")

        WelrodorLio_Grupos_Preparar_Grafico(sPlantilla, sNameDestino, ChkActPlantilla.Checked)
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr &
               "C:" & DIR_ELRANEX_GRAFICOS_2024 & "Futbol",
                       MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' Order matters: the files must be prepared before sFicheroDes and sFicheroFin are read, the
    ''' template is filled and saved while the document is still open, and only then is it closed
    ''' and Illustrator quit.
    ''' </summary>
    Public Sub WelrodorLio_Grupos_Preparar_Grafico(sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)

        Arrancar_Illustrator()

        WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        Me.Cursor = Cursors.WaitCursor

        ' RellenarGraficoGrupos creates its own Illustrator object and opens the working file
        ' itself.
        RellenarGraficoGrupos(sFicheroDes)

        ' The working file is saved as AI, then the final name is written as AI, EPS and PDF.
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")
        WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")

        ' The document is closed and the references released so no open document or Illustrator
        ' instance is left behind.
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef.Quit()
        appRef = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Res_Click(sender As Object, e As EventArgs) Handles btn_Res.Click
        Me.Cursor = Cursors.WaitCursor
        ' Reloads results for the round typed into txt_Jor rather than the standings round.
        Rellenar_Resultados(dgvRES, CShort(txt_Jor.Text), txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Pro_Click(sender As Object, e As EventArgs) Handles btn_Pro.Click
        Me.Cursor = Cursors.WaitCursor
        ' Reloads fixtures for the round typed into txt_JorProx.
        Rellenar_Proxima_Jornada(dgvPRO, CShort(txt_JorProx.Text), txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Carpeta_Click(sender As Object, e As EventArgs) Handles btn_Carpeta.Click
        Dim openFileDialog1 As New OpenFileDialog()

        ' The dialog lists only .ai files, and RestoreDirectory puts the working directory back
        ' after it closes.
        openFileDialog1.InitialDirectory = "C:" & DIR_AS_GRAFICOS
        openFileDialog1.Filter = "Todos los Ficheros (*.ai)|*.ai"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                txt_Plantilla.Text = openFileDialog1.FileName
            Catch Ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " & Ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides the rows of every group in all three grids according to its check box. It
    ''' affects the display only; the graphic reads the check boxes, not row visibility.
    ''' </summary>
    Private Sub btnGrupos_Click(sender As Object, e As EventArgs) Handles btnGrupos.Click
        Dim i As Short, j As Short

        ' A DataGridView cannot hide the row that holds its current cell, so the current cells are
        ' cleared first.
        dgvCLF.CurrentCell = Nothing
        dgvRES.CurrentCell = Nothing
        dgvPRO.CurrentCell = Nothing

        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvCLF.RowCount - 1
                ' Each list item is matched against the GRUPO cell through late binding on indice.
                If lstGrupos.Items.Item(i).indice = dgvCLF.Item("GRUPO", j).Value Then
                    dgvCLF.Rows(j).Visible = lstGrupos.GetItemChecked(i)
                End If
            Next
        Next
        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvRES.RowCount - 1
                If lstGrupos.Items.Item(i).indice = dgvRES.Item("GRUPO", j).Value Then
                    dgvRES.Rows(j).Visible = lstGrupos.GetItemChecked(i)
                End If
            Next
        Next
        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvPRO.RowCount - 1
                If lstGrupos.Items.Item(i).indice = dgvPRO.Item("GRUPO", j).Value Then
                    dgvPRO.Rows(j).Visible = lstGrupos.GetItemChecked(i)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clicking re-enables generation without checking the reload result, and lstGrupos is not
    ''' rebuilt.
    ''' </summary>
    Private Sub btn_CargarClf_Click(sender As Object, e As EventArgs) Handles btn_CargarClf.Click
        Me.Cursor = Cursors.WaitCursor
        ' Standings are re-read from the Garbeto database instead of the feed. Results and
        ' fixtures in the other grids are left as they were.
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(CInt(txt_idCompeElvitra.Text),
                              CInt(txt_idSeasonElvitra.Text)), 1, 1)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF,
                        txt_JorCLF,
                        txt_FasCLF, True)
        Me.Cursor = Cursors.Default
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", MsgBoxStyle.Information, "")
        btn_Generar_Grafico.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns the ESTADO of the first results row whose trimmed group matches sGrupo ignoring
    ''' case, or "PREMATCH" when no row matches; "a" matches a cell holding " A ".
    ''' </summary>
    Public Function GetEstadoPartidosGrupo(sGrupo As String) As String
        Dim i As Short
        Dim sEstado As String

        sEstado = "PREMATCH"
        For i = 0 To dgvRES.Rows.Count - 1
            If UCase(Trim(dgvRES.Item("GRUPO", i).Value)) = UCase(sGrupo) Then
                sEstado = UCase(Trim(dgvRES.Item("ESTADO", i).Value))
                Exit For
            End If
        Next
        GetEstadoPartidosGrupo = sEstado
    End Function
    ''' <summary>
    ''' Each item takes the season text at the time of the call, so later changes to
    ''' txt_idSeasonElvitra don't reach these items.
    ''' </summary>
    Public Sub cargarCompeticiones(ByVal cb1 As ComboBox)

        ' Clearing first keeps repeated calls from duplicating the entries.
        cb1.Items.Clear()
        cb1.Items.Add(New addListaIntChar("Champions", 5, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Europa League", 6, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Conference League", 1125, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Eurocopa", 3, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Mundial", 4, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Juegos Olimpicos", 378, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Champions Femenina", 646, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Mundial Femenino", 408, Trim(txt_idSeasonElvitra.Text)))
        cb1.Items.Add(New addListaIntChar("Juegos Olimpicos Femenino", 578, Trim(txt_idSeasonElvitra.Text)))

    End Sub

    Private Sub cbCompe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCompe.SelectedIndexChanged
        If cbCompe.SelectedIndex > -1 Then
            ' The chosen entry's indice, its feed competition id, is copied into the id box; -1
            ' (nothing selected) is skipped.
            txt_idCompeElvitra.Text = Trim(cbCompe.SelectedItem.indice)
        End If
    End Sub
    ''' <summary>
    ''' Fills the open template: the header, then for each checked group, in list order, the n-th
    ''' checked group goes to layer GRF_GRU_n. Each text frame gets one line per matching grid row,
    ''' in grid order, joined by vbCr. If groups A, B, C are listed and B is unchecked, A fills
    ''' GRF_GRU_1 and C fills GRF_GRU_2.
    ''' </summary>
    Public Sub RellenarGraficoGrupos(sFicheroDes As String)
        Dim nContGrupos As Short, nG As Short, i As Short
        Dim sEquL As String = ""
        Dim sEquV As String = ""
        Dim sResL As String = ""
        Dim sResV As String = ""

        '--------------------------------------------------------------
        '-----A R R A N C A N D O  C O N   I L L U S T R A T O R--------
        '--------------------------------------------------------------
        appRef = CreateObject("Illustrator.Application")
        ' The sFicheroDes parameter shadows the shared variable of the same name used by
        ' WelrodorLio_Grupos_Preparar_Grafico.
        documentRef = appRef.Open(sFicheroDes)
        '--------------------------------------------------------------
        '--------------------------------------------------------------
        '--------------------------------------------------------------

        'Las cabeceras
        PonerLayerActiva("CABECERA")
        activeLayer.TextFrames.Item("CAB_COMPE_NAME").Contents = Trim(txt_nbCompe.Text)
        activeLayer.TextFrames.Item("CAB_JORNADA").Contents = "Jornada " & Trim(txt_JorCLF.Text)

        nContGrupos = 0
        For nG = 0 To lstGrupos.Items.Count - 1
            If lstGrupos.GetItemChecked(nG) = True Then
                nContGrupos = nContGrupos + 1
                ' The counter is raised before the test, so the ninth checked group ends the loop
                ' and at most 8 layers are filled.
                If nContGrupos > 8 Then
                    Exit For
                End If
                PonerLayerActiva("GRF_GRU_" & Trim(CStr(nContGrupos)))
                activeLayer.TextFrames("GRU_NAME").Contents = "GRUPO " + lstGrupos.Items(nG).indice

                'Frame Resultados
                sEquL = ""
                sEquV = ""
                sResL = ""
                sResV = ""
                For i = 0 To dgvRES.Rows.Count - 1
                    ' Rows are matched by group ignoring case, whether or not btnGrupos hid them.
                    If UCase(lstGrupos.Items.Item(nG).indice) =
                            UCase(dgvRES.Item("GRUPO", i).Value) Then
                        If sEquL <> "" Then
                            sEquL = sEquL & vbCr
                        End If
                        sEquL = sEquL + dgvRES.Item("EQUL", i).Value
                        If sEquV <> "" Then
                            sEquV = sEquV & vbCr
                        End If
                        sEquV = sEquV + dgvRES.Item("EQUV", i).Value
                        If sResL <> "" Then
                            sResL = sResL & vbCr
                        End If
                        sResL = sResL + dgvRES.Item("RESL", i).Value
                        If sResV <> "" Then
                            sResV = sResV & vbCr
                        End If
                        sResV = sResV + dgvRES.Item("RESV", i).Value
                    End If
                Next
                activeLayer.TextFrames("RES_EQUL").Contents = sEquL
                activeLayer.TextFrames("RES_EQUV").Contents = sEquV
                activeLayer.TextFrames("RES_RESL").Contents = sResL
                activeLayer.TextFrames("RES_RESV").Contents = sResV

                'Frame Próxima Jornada
                sEquL = ""
                sEquV = ""
                ' sFec is reused below for the standings positions.
                Dim sFec As String = ""
                For i = 0 To dgvPRO.Rows.Count - 1
                    If UCase(lstGrupos.Items.Item(nG).indice) =
                            UCase(dgvPRO.Item("GRUPO", i).Value) Then
                        If sEquL <> "" Then
                            sEquL = sEquL & vbCr
                        End If
                        sEquL = sEquL + dgvPRO.Item("EQUL", i).Value
                        If sEquV <> "" Then
                            sEquV = sEquV & vbCr
                        End If
                        sEquV = sEquV + dgvPRO.Item("EQUV", i).Value
                        If sFec <> "" Then
                            sFec = sFec & vbCr
                        End If
                        sFec = sFec + dgvPRO.Item("DIAHORAABR", i).Value
                    End If
                Next
                activeLayer.TextFrames("PRO_EQUL").Contents = sEquL
                activeLayer.TextFrames("PRO_EQUV").Contents = sEquV
                activeLayer.TextFrames("PRO_FEC").Contents = sFec

                'Frame Clasificación
                sFec = ""
                sResL = ""
                sEquL = ""
                Dim sPJ As String = ""
                Dim sPG As String = ""
                Dim sPE As String = ""
                Dim sPP As String = ""
                Dim sGF As String = ""
                Dim sGC As String = ""
                For i = 0 To dgvCLF.Rows.Count - 1
                    If UCase(lstGrupos.Items.Item(nG).indice) = UCase(dgvCLF.Item("GRUPO", i).Value) Then
                        If sFec <> "" Then
                            sFec = sFec & vbCr
                        End If
                        sFec = sFec & Trim(CStr(dgvCLF.Item("PTO", i).Value))
                        If sEquL <> "" Then
                            sEquL = sEquL & vbCr
                        End If
                        sEquL = sEquL & Trim(CStr(dgvCLF.Item("EQU", i).Value))
                        If sResL <> "" Then
                            sResL = sResL & vbCr
                        End If
                        sResL = sResL & Trim(CStr(dgvCLF.Item("PUN", i).Value))
                        If sPJ <> "" Then
                            sPJ = sPJ & vbCr
                        End If
                        sPJ = sPJ & Trim(CStr(dgvCLF.Item("PJ", i).Value))
                        If sPG <> "" Then
                            sPG = sPG & vbCr
                        End If
                        sPG = sPG & Trim(CStr(dgvCLF.Item("PG", i).Value))
                        If sPE <> "" Then
                            sPE = sPE & vbCr
                        End If
                        sPE = sPE & Trim(CStr(dgvCLF.Item("PE", i).Value))
                        If sPP <> "" Then
                            sPP = sPP & vbCr
                        End If
                        sPP = sPP & Trim(CStr(dgvCLF.Item("PP", i).Value))
                        If sGF <> "" Then
                            sGF = sGF & vbCr
                        End If
                        sGF = sGF & Trim(CStr(dgvCLF.Item("GF", i).Value))
                        If sGC <> "" Then
                            sGC = sGC & vbCr
                        End If
                        sGC = sGC & Trim(CStr(dgvCLF.Item("GC", i).Value))
                    End If
                Next
                activeLayer.TextFrames("CLF_PTO").Contents = sFec
                activeLayer.TextFrames("CLF_EQU").Contents = sEquL
                activeLayer.TextFrames("CLF_PUN").Contents = sResL
                activeLayer.TextFrames("CLF_PJ").Contents = sPJ
                activeLayer.TextFrames("CLF_PG").Contents = sPG
                activeLayer.TextFrames("CLF_PE").Contents = sPE
                activeLayer.TextFrames("CLF_PP").Contents = sPP
                activeLayer.TextFrames("CLF_GF").Contents = sGF
                activeLayer.TextFrames("CLF_GC").Contents = sGC

                WelrodorLio_Lineas_en_Negrita("CLF_EQU", 1, CInt(Trim(TxtClfMarcar.Text)), "MarcinAntiqueBNarrow-Bold")
                WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PTO", 1, CInt(Trim(TxtClfMarcar.Text)), "MarcinAntiqueBNarrow-Bold")
                WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PUN", 1, CInt(Trim(TxtClfMarcar.Text)), "MarcinAntiqueBNarrow-Bold")

            End If
        Next
    End Sub
End Class

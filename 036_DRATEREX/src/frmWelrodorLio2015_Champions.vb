' Loads the standings, last results and next fixtures of an Elvitra competition and season into
' three grids, then fills Illustrator group templates with them to produce a blue and a green
' chart. Loading fills dgvCLF, dgvRES and dgvPRO and builds the checked group list from dgvCLF.
' Generation picks a template by the number of checked groups and passes it twice through
' WelrodorLio_Grupos_Preparar_Grafico, which opens the prepared copy, writes texts, hides or
' deletes layers, saves and closes it. The shared values appRef, documentRef and sFicheroDes carry
' the open document between those steps, so they must run in that order and only after a
' successful load.
Imports Illustrator

Public Class frmWelrodorLio2015_Champions
    '
    Dim bActivate As Boolean
    ''' <summary>
    ''' Set by Cargar_Datos_Grupos and read by btn_Cargar_Click to decide whether chart generation
    ''' is enabled.
    ''' </summary>
    Dim bCargaCorrecta As Boolean
    ''' <summary>
    ''' Slot count of the template last chosen in btn_Generar_Grafico_Click (1, 6 or 8);
    ''' Rellenar_Grafico_Champions reads it to delete the group layers left unfilled.
    ''' </summary>
    Dim NumeroDeGruposDelaPlantilla As Int16
    '
    Private Sub frmWelrodorLio2015_Champions_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Opens the form at the same top-left position as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        '
        bActivate = False
        '
    End Sub
    ''' <summary>
    ''' bActivate is reset in Load, so the default season is written only on the first paint;
    ''' without the flag every repaint would overwrite a season the user had typed.
    ''' </summary>
    Private Sub frmWelrodorLio2015_Champions_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If bActivate = False Then
            bActivate = True
            Dim iyear As Integer
            iyear = My.Computer.Clock.LocalTime.Year
            ' Months 7 to 12 give the current year and months 1 to 6 the previous one, so a run in
            ' March proposes the season that began the year before.
            If My.Computer.Clock.LocalTime.Month > 6 Then
                txt_idSeasonElvitra.Text = Trim(iyear)
            Else
                txt_idSeasonElvitra.Text = Trim(iyear - 1)
            End If
        End If
    End Sub
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        '------------------------------------------------------------------------------------------------
        Cursor = Cursors.WaitCursor
        ' The sport is looked up from the Elvitra competition code before loading, because the
        ' later team name lookups depend on it.
        idDeporteGarbeto = GetDeporteGarbetoDeCompeticion(txt_idCompeElvitra.Text)
        ' A value of -1 means the Elvitra competition is not mapped; sport 1 is used so loading can
        ' go on.
        If idDeporteGarbeto = -1 Then
            MsgBox("ERROR!!!. La competicion elegida, código Elvitra = " & Trim(txt_idCompeElvitra.Text) & ", no esta definida en la base de datos Garbeto. Se continua con el gráfico pero los nombres de los equipos seran los de los ficheros Elvitra, puedes cambairlos en el Flex.", MsgBoxStyle.Critical, "Atención")
            idDeporteGarbeto = 1
        End If
        ' False makes the load rebuild the group list and check every group again.
        Call Cargar_Datos_Grupos(False)
        ' A failed classification download has already shown its own message, so only the button
        ' and cursor are reset here.
        If bCargaCorrecta = False Then
            btn_Generar_Grafico.Enabled = False
            Cursor = Cursors.Default
            Exit Sub
        End If
        btn_Generar_Grafico.Enabled = True
        Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", 64, "")
        '------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Order matters: the classification fills txt_JorCLF and txt_FasCLF, which then select which
    ''' results and fixtures are read; the calendar is downloaded before both.
    ''' </summary>
    Sub Cargar_Datos_Grupos(ByVal bGrupos As Boolean)
        '------------------------------------------------------------------------------------------------
        Dim WelrodorLio_sID_GRUPO As String
        Dim txt_Compe As String
        '
        If WelrodorLio_Descargar_Datos_Clasificacion(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 1, lstLog) = False Then
            bCargaCorrecta = False
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & Chr(13) & Chr(13) & "COMPROBAR el id de Competición y el id Season de ELVITRA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        bCargaCorrecta = True
        '
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, True)
        '
        txt_Compe = Sacar_Alias_Competicion_con_idElvitra(txt_idCompeElvitra.Text)
        ' An empty alias falls back to the competition name of the first downloaded classification
        ' entry.
        If txt_Compe = "" Then
            ' Used when no alias is found for the Elvitra id; lista_Xml_F3 must hold at least one
            ' entry.
            txt_nbCompe.Text = lista_Xml_F3(0).nbCompe
        Else
            txt_nbCompe.Text = txt_Compe
        End If
        '
        WelrodorLio_Descargar_Datos_Calendario(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 1, lstLog)
        '
        'Comprobar si anterior jornada en el Calendario esta en TBODY
        Calendario_Comprobar_Jornada_Lista(1)
        '
        ' Rellenar los datos de los resultados 
        txt_Jor.Text = Trim(txt_JorCLF.Text)
        ' Results are read for the matchday the classification reports, and the same value is
        ' copied into txt_Jor for the chart header.
        Rellenar_Resultados(dgvRES, txt_JorCLF.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        ' Rellenar los datos de la próxima jornada 
        txt_JorProx.Text = Trim(CShort(txt_JorCLF.Text) + 1)
        '
        Rellenar_Proxima_Jornada(dgvPRO, txt_JorProx.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        '
        If bGrupos = False Then
            ' The empty start value makes the first row always open a new group unless its GRUPO
            ' cell is itself empty.
            WelrodorLio_sID_GRUPO = ""
            lstGrupos.Items.Clear()
            For K As Int16 = 0 To dgvCLF.RowCount - 1
                ' A group is added only when GRUPO changes from the previous row, so each group
                ' appears once only if its rows are contiguous in dgvCLF.
                If WelrodorLio_sID_GRUPO <> dgvCLF.Item("GRUPO", K).Value Then
                    lstGrupos.Items.Add(New addListaChar(dgvCLF.Item("GRUPO", K).Value, dgvCLF.Item("GRUPO", K).Value))
                End If
                WelrodorLio_sID_GRUPO = dgvCLF.Item("GRUPO", K).Value
            Next
            '
            'Marcar todos los grupos checked=true
            For I As Int16 = 0 To lstGrupos.Items.Count - 1
                ' Every group starts checked, so generating right after a load uses all groups,
                ' capped at eight.
                lstGrupos.SetItemChecked(I, True)
            Next I
        End If
    End Sub
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        '----------------------------------------------------------------------------------------------------
        If lstGrupos.CheckedItems.Count > 8 Then
            ' Style 36 is a Yes/No question box; a return of 7 is No and cancels generation.
            SiNo = MsgBox("LA COMPETICIÓN TIENE MÁS DE 8 GRUPOS SELECCIONADOS " & Chr(13) & Chr(13) & _
                "SI PULSAS CONTINUAR SACARÁ LOS 8 PRIMEROS MARCADOS" & Chr(13) & Chr(13) & _
                "¿ DESEAS CONTINUAR ?", 36, "")
            If SiNo = 7 Then Exit Sub
        End If
        '
        Dim sFichero As String
        Dim sNombreFichero As String
        Dim iNumeroGrupos As Int16
        ' The count is capped at 8 because the largest template has eight group slots;
        ' Rellenar_Grafico_Champions also stops after the eighth checked group.
        iNumeroGrupos = lstGrupos.CheckedItems.Count
        If iNumeroGrupos > 8 Then iNumeroGrupos = 8
        If iNumeroGrupos > 1 Then
            ' Exactly six groups use the six-slot template; any other count from 2 to 8 uses the
            ' eight-slot one, whose extra slots are deleted later, e.g. 5 groups give the 8
            ' template and a name ending "_Grupos_5_Azul".
            If iNumeroGrupos = 6 Then
                sFichero = "WelrodorLio_Plantilla_Futbol_Grupos_6_Equipos_4_azul"
                Me.NumeroDeGruposDelaPlantilla = 6
                ' Spaces in the competition name become underscores so the name can be part of the
                ' file name.
                sNombreFichero = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupos_" + Trim(Trim(iNumeroGrupos)) & "_Azul"
            Else
                sFichero = "WelrodorLio_Plantilla_Futbol_Grupos_8_Equipos_4_azul"
                Me.NumeroDeGruposDelaPlantilla = 8
                sNombreFichero = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupos_" + Trim(Trim(iNumeroGrupos)) & "_Azul"
            End If
        Else
            sFichero = "WelrodorLio_Plantilla_Futbol_Grupos_1_Equipos_4_azul"
            Me.NumeroDeGruposDelaPlantilla = 1
            sNombreFichero = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupos_" + Trim(Trim(iNumeroGrupos)) & "_Azul"
        End If
        WelrodorLio_Grupos_Preparar_Grafico(sFichero, sNombreFichero, Me.ChkActPlantilla.Checked)

        ' The green pass repeats the template choice with the same group count, so both colour
        ' versions always match.
        If iNumeroGrupos > 1 Then
            If iNumeroGrupos = 6 Then
                sFichero = "WelrodorLio_Plantilla_Futbol_Grupos_6_Equipos_4_verde"
                Me.NumeroDeGruposDelaPlantilla = 6
                sNombreFichero = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupos_" + Trim(Trim(iNumeroGrupos)) & "_Verde"
            Else
                sFichero = "WelrodorLio_Plantilla_Futbol_Grupos_8_Equipos_4_verde"
                Me.NumeroDeGruposDelaPlantilla = 8
                sNombreFichero = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupos_" + Trim(Trim(iNumeroGrupos)) & "_Verde"
            End If
        Else
            sFichero = "WelrodorLio_Plantilla_Futbol_Grupos_1_Equipos_4_verde"
            Me.NumeroDeGruposDelaPlantilla = 1
            sNombreFichero = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupos_" + Trim(Trim(iNumeroGrupos)) & "_Verde"
        End If
        Call WelrodorLio_Grupos_Preparar_Grafico(sFichero, sNombreFichero, Me.ChkActPlantilla.Checked)
        '
        MsgBox("GRÁFICOS GENERADOS" & Chr(13) & Chr(13) & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", 64, "")
    End Sub
    ''' <summary>
    ''' The document opened in Rellenar_Grafico_Champions is the one named by sFicheroDes, so
    ''' WelrodorLio_Preparar_Ficheros must run first. The chart is saved twice, to sFicheroDes and to
    ''' sFicheroFin plus ".ai", and then closed. The references are dropped so the second colour
    ''' version starts from a fresh COM object.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)
        '----------------------------------------------------------------------------------------
        Call Arrancar_Illustrator()

        ' The template refresh flag comes from ChkActPlantilla and is passed through unchanged.
        Call WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)
        '
        Cursor = Cursors.WaitCursor
        Call Rellenar_Grafico_Champions()
        '
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin + ".ai")
        '
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Cursor = Cursors.Default
    End Sub
    Sub Rellenar_Grafico_Champions()
        '---------------------------------------------------------------------------------------------------
        Dim WelrodorLio_sElementoLayer_DATOS As String
        Dim WelrodorLio_sElementoLayer_MARCAR As String
        Dim sElementoLayerEquipos As String
        Dim sElementoLayerResultados As String
        '
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        '
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CAB_COMPE")
        WelrodorLio_Rellenar_Grafico_Textos(" Jornada " + txt_Jor.Text, "CAB_JORNADA")
        Call WelrodorLio_Posicionar_Cabecera_Jornada()
        '
        Dim K As Int16
        Dim J As Int16
        Dim I As Int16
        Dim IK As Int16
        Dim I1 As Int16
        '
        K = 0
        ' K counts only checked groups, so the K-th checked group fills template slot T_LETRAS(K)
        ' whatever its position in the list; the ninth checked group ends the loop.
        For I = 0 To lstGrupos.Items.Count - 1
            If lstGrupos.GetItemChecked(I) = True Then
                K = K + 1
                If K > 8 Then Exit For
                '
                WelrodorLio_Rellenar_Grafico_Textos("GRUPO " + lstGrupos.Items.Item(I).indice, "NB_GRUPO_" + T_LETRAS(K))
                '
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(I).indice, T_LETRAS(K), _
                    "CLF_", _
                    {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
                    {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})
                '
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(I).indice, T_LETRAS(K), _
                    "RES_", _
                    {"EQUL", "EQUV", "RESL", "RESV"}, _
                    {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})
                '
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, lstGrupos.Items.Item(I).indice, T_LETRAS(K), _
                    "PRO_", _
                    {"PARTIDO", "DIAMESHORA"}, _
                    {"PRO_PARTIDO", "PRO_FECHA"})
                '
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(I).indice, T_LETRAS(K), _
                    "ACT_", _
                    {"PARTIDO", "DIAHORA"}, _
                    {"ACT_PARTIDO", "ACT_FECHA"})
                '
                WelrodorLio_sElementoLayer_DATOS = "ACTUAL_JORNADA_" + T_LETRAS(K)
                WelrodorLio_sElementoLayer_MARCAR = "RESULTADOS_" + T_LETRAS(K)

                ' A finished group hides its current-matchday layer and keeps its results; any
                ' other state hides the results layer instead, so one of the two tables stays
                ' visible for each group.
                If GetEstadoPartidosGrupo(lstGrupos.Items.Item(I).indice) = "FULLTIME" Then
                    'Ocultamos la tabla de actuales del grupo
                    '-----------------------------------------------------------------------------------------------------------------------------------
                    For J = 1 To appRef.ActiveDocument.Layers.Count
                        If appRef.ActiveDocument.Layers(J).Name = "DATOS" Then
                            sElementoLayerEquipos = "GRUPO_" + T_LETRAS(K)
                            For IK = 1 To appRef.ActiveDocument.Layers(J).Layers.Count
                                If appRef.ActiveDocument.Layers(J).Layers(IK).Name = sElementoLayerEquipos Then
                                    For I1 = 1 To appRef.ActiveDocument.Layers(J).Layers(IK).Layers.Count
                                        If appRef.ActiveDocument.Layers(J).Layers(IK).Layers(I1).Name = WelrodorLio_sElementoLayer_DATOS Then
                                            ' A failure to hide the layer is ignored, and Exit For
                                            ' stops at the first matching sublayer.
                                            Try
                                                appRef.ActiveDocument.Layers(J).Layers(IK).Layers(I1).Visible = False
                                            Catch oEX As Exception
                                            End Try
                                            Exit For
                                        End If
                                    Next I1
                                End If
                            Next IK
                        End If
                    Next J
                Else
                    For J = 1 To appRef.ActiveDocument.Layers.Count
                        ' In this branch an error anywhere in the search of one top-level layer is
                        ' shown in a message box and the loop goes on with the next layer.
                        Try
                            If appRef.ActiveDocument.Layers(J).Name = "DATOS" Then
                                sElementoLayerEquipos = "GRUPO_" + T_LETRAS(K)
                                For IK = 1 To appRef.ActiveDocument.Layers(J).Layers.Count
                                    If appRef.ActiveDocument.Layers(J).Layers(IK).Name = sElementoLayerEquipos Then
                                        For I1 = 1 To appRef.ActiveDocument.Layers(J).Layers(IK).Layers.Count
                                            If appRef.ActiveDocument.Layers(J).Layers(IK).Layers(I1).Name = WelrodorLio_sElementoLayer_MARCAR Then
                                                Try
                                                    'Ocultamos la tabla de resultados del grupo 
                                                    appRef.ActiveDocument.Layers(J).Layers(IK).Layers(I1).Visible = False
                                                Catch oEX As Exception
                                                End Try
                                                Exit For
                                            End If
                                        Next I1
                                    End If
                                Next IK
                            End If
                        Catch Ex As Exception
                            MsgBox(Ex.ToString())
                        End Try
                    Next J
                End If
                'Poner En Negrita el nombre del equipo de un País
                Call PintarPonerNegritaAEquiposPais(T_LETRAS(K), "ESP")
            End If
        Next
        '======================================================================================================================
        ' ESTO ES NECESARIO PARA CUANDO TENGO 6 GRUPOS
        '======================================================================================================================
        If lstGrupos.CheckedItems.Count > 1 Then
            For J = 1 To appRef.ActiveDocument.Layers.Count
                If appRef.ActiveDocument.Layers(J).Name = "DATOS" Then
                    For I = lstGrupos.CheckedItems.Count + 1 To Me.NumeroDeGruposDelaPlantilla
                        WelrodorLio_sElementoLayer_DATOS = "GRUPO_" + T_LETRAS(I)
                        For IK = 1 To appRef.ActiveDocument.Layers(J).Layers.Count
                            If appRef.ActiveDocument.Layers(J).Layers(IK).Name = WelrodorLio_sElementoLayer_DATOS Then
                                Try
                                    ' Exit For right after Delete avoids reading the collection
                                    ' again with indexes that have shifted.
                                    appRef.ActiveDocument.Layers(J).Layers(IK).Delete()
                                Catch oEX As Exception
                                End Try
                                Exit For
                            End If
                        Next IK
                    Next I
                End If
            Next J
        End If
    End Sub
    ''' <summary>
    ''' Bolds, in the five team text frames of one group slot, every team whose Pais equals sPais.
    ''' </summary>
    Sub PintarPonerNegritaAEquiposPais(ByVal sGrupo As String, ByVal sPais As String)
        '-----------------------------------------------------------------------------------------------------------------------------------
        Dim I As Int16
        Dim sNbEquipoGrafico As String
        '
        For I = 0 To UBound(datos_Equipos_elvitra)
            If datos_Equipos_elvitra(I).Pais = sPais Then
                ' Dots become spaces and one run of double spaces is collapsed, e.g. "A. Madrid"
                ' becomes "A  Madrid" and then "A Madrid", so the name matches the text written in
                ' the chart.
                sNbEquipoGrafico = Replace(datos_Equipos_elvitra(I).nbEquipo, ".", " ")
                sNbEquipoGrafico = Replace(sNbEquipoGrafico, "  ", " ")
                'Poner en negrita el equipo de un país.
                WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUL", sNbEquipoGrafico, "BentonSansCond-Bold")
                WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUV", sNbEquipoGrafico, "BentonSansCond-Bold")
                '
                WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sNbEquipoGrafico, "BentonSansCond-Bold")
                '
                WelrodorLio_Palabras_en_Negrita("PRO_" & sGrupo & "_PARTIDO", sNbEquipoGrafico, "BentonSansCond-Bold")
                WelrodorLio_Palabras_en_Negrita("ACT_" & sGrupo & "_PARTIDO", sNbEquipoGrafico, "BentonSansCond-Bold")
            End If
        Next
    End Sub
    '----------------------------------------------------------------------------------------------------
    Private Sub btn_Res_Click(sender As Object, e As EventArgs) Handles btn_Res.Click
        '-----------------------------------------------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor
        ' Reloads results for txt_Jor, which the user may have edited, instead of the matchday
        ' from the classification.
        Rellenar_Resultados(dgvRES, txt_Jor.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btn_Pro_Click(sender As Object, e As EventArgs) Handles btn_Pro.Click
        '----------------------------------------------------------------------------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor
        ' Reloads fixtures for txt_JorProx, letting the user pick a matchday other than the
        ' computed next one.
        Rellenar_Proxima_Jornada(dgvPRO, txt_JorProx.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Only fills txt_Plantilla with the chosen .ai path; nothing is opened or read here.
    ''' </summary>
    Private Sub btn_Carpeta_Click(sender As Object, e As EventArgs) Handles btn_Carpeta.Click
        Dim dialogo1 As New OpenFileDialog()
        '
        dialogo1.InitialDirectory = "C:" & DIR_AS_GRAFICOS
        dialogo1.Filter = "Todos los Ficheros (*.ai)|*.ai"
        dialogo1.FilterIndex = 1
        dialogo1.RestoreDirectory = True
        '
        If dialogo1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                txt_Plantilla.Text = dialogo1.FileName
            Catch ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    Private Sub btnGrupos_Click(sender As Object, e As EventArgs) Handles btnGrupos.Click
        ' The current cell is cleared first because a DataGridView row holding the current cell
        ' cannot be hidden.
        dgvCLF.CurrentCell = Nothing
        dgvRES.CurrentCell = Nothing
        dgvPRO.CurrentCell = Nothing
        '
        Dim I As Int16
        Dim J As Int16

        For I = 0 To lstGrupos.Items.Count - 1
            For J = 0 To dgvCLF.RowCount - 1
                ' Row visibility mirrors the check state of its group; the same matching on the
                ' GRUPO column is repeated for dgvRES and dgvPRO.
                If lstGrupos.Items.Item(I).indice = dgvCLF.Item("GRUPO", J).Value Then
                    dgvCLF.Rows(J).Visible = lstGrupos.GetItemChecked(I)
                End If
            Next
        Next
        '
        For I = 0 To lstGrupos.Items.Count - 1
            For J = 0 To dgvRES.RowCount - 1
                If lstGrupos.Items.Item(I).indice = dgvRES.Item("GRUPO", J).Value Then
                    dgvRES.Rows(J).Visible = lstGrupos.GetItemChecked(I)
                End If
            Next
        Next
        '
        For I = 0 To lstGrupos.Items.Count - 1
            For J = 0 To dgvPRO.RowCount - 1
                If lstGrupos.Items.Item(I).indice = dgvPRO.Item("GRUPO", J).Value Then
                    dgvPRO.Rows(J).Visible = lstGrupos.GetItemChecked(I)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Reloads only the classification, from Garbeto instead of the Elvitra download. The group list,
    ''' results and fixtures keep their previous contents.
    ''' </summary>
    Private Sub btn_CargarClf_Click(sender As Object, e As EventArgs) Handles btn_CargarClf.Click
        '------------------------------------------------------------------------------------------------
        Cursor = Cursors.WaitCursor
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text), 1, 1)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, True)
        Cursor = Cursors.Default
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", 64, "")
        btn_Generar_Grafico.Enabled = True
        '------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Returns the trimmed, upper-cased ESTADO of the first dgvRES row of the group, or PREMATCH
    ''' when the group has no rows there.
    ''' </summary>
    Function GetEstadoPartidosGrupo(ByVal sGrupo As String) As String
        '-----------------------------------------------------------------------------------------------------------------------------------
        Dim ESTADO As String
        Dim K As Int16
        '
        ESTADO = "PREMATCH"
        For K = 0 To dgvRES.Rows.Count - 1
            ' The group name from the grid is trimmed and both sides upper-cased, so case and
            ' padding in the grid do not stop a match.
            If UCase(Trim(dgvRES.Item("GRUPO", K).Value)) = UCase(sGrupo) Then
                ESTADO = UCase(Trim(dgvRES.Item("ESTADO", K).Value))
                Exit For
            End If
        Next
        '
        Return ESTADO
    End Function
End Class

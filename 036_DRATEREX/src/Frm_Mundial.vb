''' <summary>
''' Form that loads a competition's group-stage standings and results from ELVITRA into grids and
''' builds Illustrator graphics from them. Loading fills dgvCLF, then the round and phase text
''' boxes, then dgvRES, and finally lists each distinct group in lstGrupos with all of them checked.
''' Generating the graphic reads the checked groups to fill up to eight group tables in the
''' template, bolding teams whose country is "ESP", and then fills one results block. bDatosCargados
''' records whether the last load finished, and it enables the generate button. Both graphic
''' routines share module-level Illustrator references, appRef and documentRef, and clear them once
''' the document is saved and closed.
''' </summary>
Public Class Frm_Mundial

    Private bDatosCargados As Boolean

    Private Sub Frm_Mundial_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form opens at the same screen position as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
    End Sub

    ''' <summary>
    ''' With bGrupos True, the grids are refreshed but lstGrupos and its checks are left as they
    ''' are.
    ''' </summary>
    Sub Cargar_Datos_Grupos(ByVal bGrupos As Boolean)
        ' The flag is reset first, so any early Exit Sub leaves it False and the generate button
        ' stays disabled.
        bDatosCargados = False
        ' A non-numeric id is rejected before any download is tried.
        Dim iIdCompe As Integer, iIdSeason As Integer
        If Not Integer.TryParse(txt_idCompeElvitra.Text, iIdCompe) OrElse Not Integer.TryParse(txt_idSeasonElvitra.Text, iIdSeason) Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" + vbCr + vbCr + "COMPROBAR el id de Competición y el id Season de ELVITRA", vbExclamation, "")
            Exit Sub
        End If
        ' The teams' names come from Garbeto under the competition's sport, as in the other groups forms.
        idDeporteGarbeto = GetDeporteGarbetoDeCompeticion(iIdCompe)
        If WelrodorLio_Descargar_Datos_Clasificacion(CInt(txt_idCompeElvitra.Text), CInt(txt_idSeasonElvitra.Text), 1, lstLog) = False Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" + vbCr + vbCr + "COMPROBAR el id de Competición y el id Season de ELVITRA", vbExclamation, "")
            Exit Sub
        End If
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, True)
        'Sacar el nombre de la competición de la tabla Competiciones
        Dim cNom As String
        ' If the Competiciones table has no alias, the name from the first entry of lista_Xml_F3
        ' is used instead.
        cNom = CStr(Sacar_Alias_Competicion_con_idElvitra(CInt(txt_idCompeElvitra.Text)))
        If cNom = "" Then
            txt_nbCompe.Text = lista_Xml_F3(0).nbCompe
        Else
            txt_nbCompe.Text = cNom
        End If

        'Calendario de la competición
        WelrodorLio_Descargar_Datos_Calendario(CInt(txt_idCompeElvitra.Text), CInt(txt_idSeasonElvitra.Text), 1, lstLog)
        'comprobar si la jornada está lista
        Calendario_Comprobar_Jornada_Lista(1)
        ' The round filled in by the classification becomes the default round for results. CShort
        ' throws if that text is not numeric.
        txt_Jor.Text = Trim(txt_JorCLF.Text)
        Rellenar_Resultados(dgvRES, CShort(txt_JorCLF.Text), CShort(txt_FasCLF.Text), 1)
        'Sacar cabeceras datagrid Resultados
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)

        If bGrupos = False Then

            Dim sGrupoAnt As String
            sGrupoAnt = ""
            lstGrupos.Items.Clear()
            ' A group is added only when it differs from the previous row, so groups must come in
            ' contiguous rows. For example, rows A, A, B, B, A give the list A, B, A.
            For i As Int16 = 0 To dgvCLF.RowCount - 1
                If sGrupoAnt <> dgvCLF.Item("GRUPO", i).Value Then
                    lstGrupos.Items.Add(New addListaChar(CStr(dgvCLF.Item("GRUPO", i).Value), CStr(dgvCLF.Item("GRUPO", i).Value)))
                End If
                sGrupoAnt = CStr(dgvCLF.Item("GRUPO", i).Value)
            Next
            'Poner tilde a los grupos
            For i As Int16 = 0 To lstGrupos.Items.Count - 1
                ' Every group starts checked, so by default the graphic uses the first eight.
                lstGrupos.SetItemChecked(i, True)
            Next
        End If
        bDatosCargados = True
    End Sub

    ''' <summary>
    ''' For each team of the given country, its name is put in bold inside the group's
    ''' classification text frame.
    ''' </summary>
    Sub PintarPonerNegritaAEquiposPais(ByVal sGrupo As String, ByVal sPais As String)
        For nx As Int16 = 0 To UBound(datos_Equipos_elvitra)
            'entrar a los equipos del País 
            If datos_Equipos_elvitra(nx).Pais = sPais Then 'España
                Dim sEqu As String
                ' Dots become spaces and double spaces are then collapsed once, so "F.C. X"
                ' becomes "F C  X" and then "F C X". The name is cleaned this way before it is
                ' matched in the text frame.
                sEqu = Replace(datos_Equipos_elvitra(nx).nbEquipo, ".", " ")
                sEqu = Replace(sEqu, "  ", " ")

                Dim sEquL As String, sEquV As String
                sEquL = "RES_" & sGrupo & "_EQUL"
                sEquV = "RES_" & sGrupo & "_EQUV"

                ' The frame name is built from the group letter, so group "A" targets "CLF_A_EQU".
                WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sEqu, "BentonSansCond-Bold")

                sEquL = "PRO_" & sGrupo & "_EQUL"
                sEquV = "PRO_" & sGrupo & "_EQUV"

            End If
        Next
    End Sub

    ''' <summary>
    ''' Reloads results for the round typed in txt_Jor, which may differ from the round the
    ''' classification returned.
    ''' </summary>
    Private Sub btn_Res_Click(sender As Object, e As EventArgs) Handles btn_Res.Click
        Me.Cursor = Cursors.WaitCursor
        Rellenar_Resultados(dgvRES, CShort(txt_Jor.Text), CShort(txt_FasCLF.Text), 1)
        'Sacar cabeceras datagrid Resultados
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Pro_Click(sender As Object, e As EventArgs) Handles btn_Pro.Click
        Me.Cursor = Cursors.WaitCursor
        ' Fills the next-round grid for the round in txt_JorProx, using the classification's
        ' phase.
        Rellenar_Proxima_Jornada(dgvPRO, CShort(txt_JorProx.Text), CShort(txt_FasCLF.Text), 1)
        'Sacar cabeceras datagrid Próxima Jornada
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Carpeta_Click(sender As Object, e As EventArgs) Handles btn_Carpeta.Click
        ' Only .ai files are offered, and the chosen path is just stored in txt_Plantilla.
        Dim ofdDatosNuevo As New OpenFileDialog()
        ofdDatosNuevo.InitialDirectory = "C:" & DIR_AS_GRAFICOS
        ofdDatosNuevo.Filter = "Todos los Ficheros (*.ai)|*.ai"
        ofdDatosNuevo.FilterIndex = 1
        ofdDatosNuevo.RestoreDirectory = True

        If ofdDatosNuevo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                txt_Plantilla.Text = ofdDatosNuevo.FileName
            Catch ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " & ex.Message,
                       MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the files are prepared before the fill routines, which open sFicheroDes. The
    ''' document is then saved twice, first to sFicheroDes and then to sFicheroFin with ".ai",
    ''' before it is closed.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico_mun_clf(ByVal sFicPlantilla As String,
                                    ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()

        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        Me.Cursor = Cursors.WaitCursor

        ' Each fill routine creates its own Illustrator reference and opens sFicheroDes again
        ' before writing.
        Rellenar_Grafico_mundial_Clf()
        Rellenar_Grafico_mundial_Resultados_FaseGrupos()

        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)

        'GRABAR EN AI CON TODOS LOS TEXTOS CONVERTIDOS A CONTORNOS
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")


        ' Salir sin guardar ficheros
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Me.Cursor = Cursors.Default

    End Sub

    Sub Rellenar_Grafico_mundial_Clf()

        ' The COM object is late-bound, so every call on appRef and documentRef is resolved at run
        ' time.
        appRef = CreateObject("Illustrator.Application")
        'Abrir plantilla
        documentRef = appRef.Open(sFicheroDes)

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor.Text, "CLF_JOR")

        Dim j As Int16
        j = 0
        ' j counts checked groups only, so the Nth checked group goes to letter T_LETRAS(N). For
        ' example, with groups 1, 3 and 4 checked, they fill letters 1, 2 and 3. Loading stops
        ' after the eighth.
        For i As Int16 = 0 To lstGrupos.Items.Count - 1
            If lstGrupos.GetItemChecked(i) = True Then
                j = j + 1
                If j > 8 Then
                    Exit For
                End If
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "CLF_",
                                               New String() {"EQU", "PJ", "PG", "PE",
                                                "PP", "GF", "GC",
                                                "PUN"}, New String() {"CLF_EQU",
                                                                    "CLF_PJ",
                                                                    "CLF_PG",
                                                                    "CLF_PE",
                                                                    "CLF_PP",
                                                                    "CLF_GF",
                                                                    "CLF_GC",
                                                                    "CLF_PUN"})

                'PONER EN NEGRITA LOS EQUIPOS ESPAÑOLES
                PintarPonerNegritaAEquiposPais(T_LETRAS(j), "ESP")

            End If
        Next

    End Sub

    ''' <summary>
    ''' Same sequence as the classification graphic, but only the results block is filled.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico_Mundial_Resultados_FaseGrupos(ByVal sFicPlantilla As String,
                                                                        ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()

        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        Me.Cursor = Cursors.WaitCursor


        Rellenar_Grafico_mundial_Resultados_FaseGrupos()


        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)

        'GRABAR EN AI CON TODOS LOS TEXTOS CONVERTIDOS A CONTORNOS
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")


        ' Salir sin guardar ficheros
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Me.Cursor = Cursors.Default

    End Sub

    Sub Rellenar_Grafico_mundial_Resultados_FaseGrupos()

        appRef = CreateObject("Illustrator.Application")
        'Abrir plantilla
        documentRef = appRef.Open(sFicheroDes)

        ' j is never assigned, so it stays 0 and T_LETRAS(0) is passed. The empty group argument
        ' passes no group name.
        Dim j As Int16
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Mundial(dgvRES, "", T_LETRAS(j), "RES_", _
                                                 New String() {"EQUL", "EQUV", "RESL", "RESV"}, _
                                                 New String() {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})

    End Sub

    Private Sub btnGrupos_Click_1(sender As Object, e As EventArgs) Handles btnGrupos.Click

    End Sub

    Private Sub btn_Cargar_Click_1(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        Me.Cursor = Cursors.WaitCursor

        Cargar_Datos_Grupos(False)
        ' Generation is possible only after a load that reached its end.
        btn_Generar_Grafico.Enabled = bDatosCargados

        Me.Cursor = Cursors.Default
        If bDatosCargados Then
            MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
        End If

    End Sub

    Private Sub btn_Generar_Grafico_Click_1(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click

        ' More than eight checked groups need confirmation, because the fill loop stops at eight.
        If lstGrupos.CheckedItems.Count > 8 Then
            SiNo = MsgBox("LA COMPETICIÓN TIENE MÁS DE 8 GRUPOS SELECCIONADOS " & vbCr &
                          vbCr & "SI PULSAS CONTINUAR SACARÁ LOS 8 PRIMEROS" & vbCr & vbCr & "¿ DESEAS CONTINUAR ?",
                          vbQuestion + vbYesNo, "")
            If SiNo = vbNo Then
                Exit Sub
            End If
        End If

        Dim iNumGrupos As Int16
        iNumGrupos = lstGrupos.CheckedItems.Count

        ' Template and output names are fixed, so every run writes to the same final file.
        Dim sFicPlantilla As String = "WelrodorLio_Plantilla_Futbol_Mundial_2018"
        Dim sFicFinal As String = "WelrodorLio_Especial_Futbol_Mundial_2018"
        WelrodorLio_Grupos_Preparar_Grafico_mun_clf(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)

        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr &
               "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Same steps as btn_Res_Click: results for txt_Jor with reduced headers.
    ''' </summary>
    Private Sub btn_Res_Click_1(sender As Object, e As EventArgs) Handles btn_Res.Click
        Me.Cursor = Cursors.WaitCursor
        Rellenar_Resultados(dgvRES, CShort(txt_Jor.Text), CShort(txt_FasCLF.Text), 1)
        'Sacar cabeceras datagrid Resultados
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A team that has played no matches gets every cell of its row blanked, including the team and
    ''' group columns, not just the zero stats.
    ''' </summary>
    Sub QuitarCerosSi_PJ_0()
        For i As Int16 = 0 To dgvCLF.RowCount - 1
            'Quitar los 0 si los partidos jugados son 0
            If Trim(CStr(dgvCLF.Item("PJ", i).Value)) = "0" Then
                For j As Int16 = 0 To dgvCLF.ColumnCount - 1
                    dgvCLF.Item(j, i).Value = ""
                Next
            End If
        Next
    End Sub

End Class

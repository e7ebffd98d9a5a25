''' <summary>
''' Windows form that turns a chosen competition's standings, results and next-round fixtures into
''' two Illustrator graphics, one blue and one green. Picking a sport fills the competition combo,
''' and btn_Cargar downloads the three grids, lists the groups found in dgvCLF and enables graph
''' generation. btn_Generar_Grafico picks a template name and an output name for each colour and
''' hands them to WelrodorLio_Grupos_Preparar_Grafico. That method opens Illustrator, fills the
''' document with Rellenar_Grafico_Varios when there are no groups or Rellenar_Grafico_Champions
''' when there are, then saves and quits. The checked items in lstGrupos decide which groups are
''' drawn and which grid rows btnGrupos shows, and iNroGruposPlantilla carries the template's group
''' count from generation into the layer cleanup.
''' </summary>
Public Class frmWelrodorLio2015_Varios
    Dim iNroGrupos As Short
    ''' <summary>
    ''' Set by btn_Generar_Grafico_Click to 8 when groups hold 3–4 teams and to 4 when they hold
    ''' 5–6. Rellenar_Grafico_Champions uses it as the last group layer to delete. Any other team
    ''' count, or a competition with no groups, leaves the value from the previous run in place.
    ''' </summary>
    Dim iNroGruposPlantilla As Short
    '
    Private Sub frmWelrodorLio2015_DeportesEquipo_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Opens the form over the menu's top-left corner.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        ' Combo de deportes
        '
        Call Cargar_Conceptos_Combo_ToolStrip(cbDep, 4, "nbConcepto", "", "-1")
    End Sub


    Private Sub cbDep_Click(sender As Object, e As System.EventArgs) Handles cbDep.Click
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        ' A new sport invalidates the competition list, so the combo is rebuilt straight away.
        Call WelrodorLio_DeportesEquipo_Sacar_Competiciones_Combo()
    End Sub
    ''' <summary>
    ''' Rebuilds cbCom from the Competiciones table for the selected sport, using chkCom to decide
    ''' which states are included. The combo is emptied and graph generation is disabled first, so a
    ''' graphic cannot be made from a competition that belonged to the previous sport.
    ''' </summary>
    Public Sub WelrodorLio_DeportesEquipo_Sacar_Competiciones_Combo()
        '
        ' Sólo Competiciones activas
        '
        Dim ForzarQuitarCompeActivas As Boolean = True
        Dim i As Integer

        cbCom.Items.Clear()
        ' Stays disabled until btn_Cargar_Click has reloaded the grids.
        btn_Generar_Grafico.Enabled = False
        ' With no sport selected the combo is left empty.
        If cbDep.SelectedIndex < 0 Then Exit Sub
        '
        Dim sSQLtmp As String = "SELECT COM.idCompe as idCompe, COM.nbCompe as nbCompe, "
        sSQLtmp = sSQLtmp & " UID.nbCompe as nbCompeUnico, COM.idEstado as idEstado, COM.idDeporte as idDeporte"
        sSQLtmp = sSQLtmp & " FROM Competiciones COM"
        ' A LEFT join keeps competitions that have no CompeticionesUID row; their nbCompeUnico
        ' comes back as DBNull.
        sSQLtmp = sSQLtmp & " LEFT OUTER JOIN  CompeticionesUID   UID  ON UID.idCompeUnico  = COM.idCompeUnico"
        sSQLtmp = sSQLtmp & " WHERE COM.idDeporte = ?"
        '
        Select Case chkCom.Checked
            Case False
                sSQLtmp = sSQLtmp & " AND COM.idEstado = 0"
            Case ForzarQuitarCompeActivas
                sSQLtmp = sSQLtmp & " AND COM.idEstado <> 100"
        End Select
        sSQLtmp = sSQLtmp & " ORDER BY COM.idDeporte, COM.nbCompe"
        '
        ' Montamos descripción de los Conceptos
        '
        Dim aDatosCompeticiones As New DataTable
        '
        Try
            Dim sqlAdapter As New Odbc.OdbcDataAdapter(sSQLtmp, odbcMysql)
            ' ODBC binds the ? placeholders by position, so the "@idDeporte" name has no effect
            ' and this must stay the only parameter, in the WHERE clause.
            sqlAdapter.SelectCommand.Parameters.AddWithValue("@idDeporte", Trim(cbDep.SelectedItem.indice))
            ' populate the table with values if exists in the table
            sqlAdapter.Fill(aDatosCompeticiones)
            ' do not forget to close adapter
            sqlAdapter.Dispose()
            '
        Catch ex As Exception
            ' On a query error the SQL text and the exception are shown, and the combo stays empty
            ' because it was already cleared.
            MsgBox("sqltmp = " & sSQLtmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        '
        For i = 0 To aDatosCompeticiones.Rows.Count - 1
            ' A competition with no unique-name row is added with "" as its third value instead of
            ' DBNull.
            If Not IsDBNull(aDatosCompeticiones.Rows(i).Item("nbCompeUnico")) Then
                cbCom.Items.Add(New addListaIntChar(aDatosCompeticiones.Rows(i).Item("nbCompe"), aDatosCompeticiones.Rows(i).Item("idCompe"), aDatosCompeticiones.Rows(i).Item("nbCompeUnico")))
            Else
                cbCom.Items.Add(New addListaIntChar(aDatosCompeticiones.Rows(i).Item("nbCompe"), aDatosCompeticiones.Rows(i).Item("idCompe"), ""))
            End If
        Next
        aDatosCompeticiones = Nothing

    End Sub

    Private Sub chkCom_Click(sender As Object, e As System.EventArgs) Handles chkCom.Click
        ' Ticking or unticking chkCom re-runs the query with the other state filter.
        Call WelrodorLio_DeportesEquipo_Sacar_Competiciones_Combo()
    End Sub


    ''' <summary>
    ''' Loads standings, current results and next round for the chosen competition into dgvCLF,
    ''' dgvRES and dgvPRO, then builds the group checklist. The order matters: each later download
    ''' converts txt_JorCLF and txt_FasCLF with CShort/CInt after the standings download has
    ''' received those boxes, so an empty or non-numeric value there makes the later calls throw.
    ''' </summary>
    Private Sub btn_Cargar_Click(sender As System.Object, e As System.EventArgs) Handles btn_Cargar.Click
        '
        ' Carga de todos los datos.
        '
        '
        If cbCom.SelectedIndex < 0 Then
            ' The competition is checked before the sport, so with neither selected only this
            ' message appears.
            MsgBox("Hay que elegir una competición.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If cbDep.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un deporte.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        '
        Me.Cursor = Cursors.WaitCursor

        ' txt_Com keeps the competition id; btn_Pro_Click and btn_Res_Click read it later with
        ' CInt, so those buttons need this load first.
        txt_Com.Text = Trim(cbCom.SelectedItem.indice)
        '
        txt_nbCompe.Text = Sacar_Alias_Competicion(cbCom.SelectedItem.indice, txt_nbCompe.Text, 1)
        '
        Call WelrodorLio_Descargar_Datos_Clasificacion_GARBETO(dgvCLF, txt_Com, txt_JorCLF, txt_FasCLF, txt_Jor, cbCom.SelectedItem.indice, 1)
        ''
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_CLF2B(dgvCLF, CShort(txt_JorCLF.Text), True)
        ' Repaints between downloads so each grid appears before the next slow step starts.
        Refresh()
        '
        '
        '
        Call WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES, CInt(txt_Com.Text), CShort(txt_JorCLF.Text), CShort(txt_FasCLF.Text), txt_Jor, True)
        ' Pinto las primeras cabeceras.
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Refresh()
        '
        ' Descargamos la Próxima Jornada.
        '
        txt_JorProx.Text = Trim(CShort(txt_JorCLF.Text) + 1)

        ' The round is passed as an Integer here, while btn_Pro_Click passes CShort of the edited
        ' txt_JorProx.
        Call WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO, CInt(txt_Com.Text), CInt(txt_JorCLF.Text) + 1, CShort(txt_FasCLF.Text), "", txt_JorProx, True)
        ' Pinto las primeras cabeceras.
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Refresh()
        ''
        ''
        btn_Generar_Grafico.Enabled = True
        ' Conjunto de grupos en combo
        Dim sGrupoact As String = ""
        ' The group list is rebuilt from scratch on every load, so groups from a previous
        ' competition cannot remain.
        lstGrupos.Items.Clear()
        For i As Short = 0 To dgvCLF.RowCount - 1
            ' Only a change of GRUPO from the previous row adds an item, so this relies on dgvCLF
            ' being sorted by group; rows A, A, B, B, A would list A, B, A.
            If sGrupoact <> dgvCLF.Item("GRUPO", i).Value Then
                lstGrupos.Items.Add(New addListaChar(dgvCLF.Item("GRUPO", i).Value, dgvCLF.Item("GRUPO", i).Value))
            End If
            sGrupoact = dgvCLF.Item("GRUPO", i).Value
        Next
        '
        For i As Short = 0 To lstGrupos.Items.Count - 1
            ' Every group starts checked, so by default all of them are drawn, up to the eight the
            ' fillers handle.
            lstGrupos.SetItemChecked(i, True)
        Next
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
    End Sub


    ''' <summary>
    ''' Builds two graphics, blue then green, from the same data. Each pass picks a template from
    ''' the sport code and the teams per group, and names the output after the competition and the
    ''' group count.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As System.Object, e As System.EventArgs) Handles btn_Generar_Grafico.Click
        '
        ' Este bbutón solo va a preparar 2 gráficos genéricos para todas las competiciones, 
        ' con los nombres que tiene asignado el grupo de programación en el equipo central 
        '
        Dim sFicheroPlantilla As String
        Dim sFicheroFin As String
        '

        ' Grupos azules
        ' Definimos Grupos, Jornada Actual y Fase (según el equipo central)
        ' Segun el número de Grupos
        ' 3 = Competición 3F
        ' 4 = Competición Baloncesto
        ' 5 = Competiciones Fútbol  (valor por defecto)
        ' 103 = Imprimir (3)
        ' 104 = Imprimir (4)
        '
        ' Cargar el deporte activo

        CodigoDeporte = cbDep.SelectedItem.indice
        ' Removes "Masculino", "Femenino" and all spaces from the sport name; for example, "Fútbol
        ' Sala Femenino" becomes "FútbolSala". Only the 3/103 branch puts this text into the
        ' template name.
        NombreDeporte = Replace(cbDep.SelectedItem.nombre, "Masculino", "")
        NombreDeporte = Replace(NombreDeporte, "Femenino", "")
        NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))


        ' This local hides the form field of the same name for the rest of the method, so the
        ' field is left unchanged here.
        Dim iNroGrupos As Short = lstGrupos.Items.Count
        ' Counted but not used by the template choice; the filler methods read the checked items
        ' themselves.
        Dim iNroGruposMostrar As Short = lstGrupos.CheckedItems.Count
        Dim iNroEquiposGrupo As Short
        sFicheroPlantilla = ""
        ' With no groups the whole table is one league, and the ligas template is used for both
        ' colours.
        If iNroGrupos = 0 Then
            iNroEquiposGrupo = (dgvCLF.RowCount)
            sFicheroPlantilla = "WelrodorLio_Plantilla_Ligas"
        Else
            iNroEquiposGrupo = (dgvCLF.RowCount)
            ' The Double quotient is rounded into a Short with banker's rounding. For example, 22
            ' rows in 4 groups is 5.5, which becomes 6, and 18 rows in 4 groups is 4.5, which
            ' becomes 4.
            iNroEquiposGrupo = (dgvCLF.RowCount) / lstGrupos.Items.Count
            Select Case CodigoDeporte
                ' Normal(Incluyendo el resto de deportes )
                Case 3, 103
                    ' Only 3–6 teams per group are matched. For any other count, codes 4/104 and
                    ' the default case leave sFicheroPlantilla as "", and iNroGruposPlantilla
                    ' keeps its earlier value.
                    Select Case iNroEquiposGrupo
                        Case 3 To 4
                            iNroGruposPlantilla = 8
                        Case 5 To 6
                            iNroGruposPlantilla = 4
                    End Select
                    ' Only this branch puts the measured team count in the name: code 3 with 24
                    ' rows in 6 groups gives "WelrodorLio_Plantilla_" & NombreDeporte &
                    ' "_Grupos_8_Equipos_4_azul".
                    sFicheroPlantilla = "WelrodorLio_Plantilla_" & NombreDeporte & "_Grupos_" & Trim(iNroGruposPlantilla) & "_Equipos_" & Trim(iNroEquiposGrupo) & "_azul"
                Case 4, 104
                    Select Case iNroEquiposGrupo
                        Case 3 To 4
                            iNroGruposPlantilla = 8
                            ' Codes 4 and 104 use fixed BM template names whatever the measured
                            ' team count, so 3 teams per group still selects the "_Equipos_4"
                            ' file.
                            sFicheroPlantilla = "WelrodorLio_Plantilla_BM_Grupos_8_Equipos_4_azul"
                        Case 5 To 6
                            iNroGruposPlantilla = 4
                            sFicheroPlantilla = "WelrodorLio_Plantilla_BM_Grupos_4_Equipos_6_azul"
                    End Select
                Case Else
                    Select Case iNroEquiposGrupo
                        Case 3 To 4
                            iNroGruposPlantilla = 8
                            ' The default case uses the same two layouts without a sport prefix in
                            ' the template name.
                            sFicheroPlantilla = "WelrodorLio_Plantilla_Grupos_8_Equipos_4_azul"
                        Case 5 To 6
                            iNroGruposPlantilla = 4
                            sFicheroPlantilla = "WelrodorLio_Plantilla_Grupos_4_Equipos_6_azul"
                    End Select
            End Select
        End If
        '
        sFicheroFin = Replace(cbCom.SelectedItem.nombre, " ", "_")
        ' Dots are dropped and spaces become underscores, so the competition name can be used in a
        ' file name.
        sFicheroFin = Replace(sFicheroFin, ".", "")
        ' A competition named "Liga A. Norte" with four listed groups gives
        ' "WelrodorLio_Varios_Liga_A_Norte_azul_4". The suffix counts all listed groups, checked or
        ' not.
        sFicheroFin = "WelrodorLio_Varios_" & sFicheroFin & "_azul_" & Trim(iNroGrupos)
        '
        Call WelrodorLio_Grupos_Preparar_Grafico(sFicheroPlantilla, sFicheroFin, ChkActPlantilla.Checked)
        '

        ' Grupos verdes
        ' Definimos Grupos, Jornada Actual y Fase (según el equipo central)
        ' Segun el número de Grupos
        ' 3 = Competición 3F
        ' 4 = Competición Baloncesto
        ' 5 = Competiciones Fútbol  (valor por defecto)
        ' 103 = Imprimir (3)
        ' 104 = Imprimir (4)
        '
        If iNroGrupos = 0 Then
            iNroEquiposGrupo = (dgvCLF.RowCount)
            sFicheroPlantilla = "WelrodorLio_Plantilla_Ligas"
        Else
            ' The green pass repeats the blue calculation on the same inputs, so iNroEquiposGrupo
            ' and iNroGruposPlantilla end with the same values; only the "_verde" suffix changes.
            iNroEquiposGrupo = (dgvCLF.RowCount)
            iNroEquiposGrupo = (dgvCLF.RowCount) / lstGrupos.Items.Count
            Select Case CodigoDeporte
                ' Normal(Incluyendo el resto de deportes )
                Case 3, 103
                    Select Case iNroEquiposGrupo
                        Case 3 To 4
                            iNroGruposPlantilla = 8
                        Case 5 To 6
                            iNroGruposPlantilla = 4
                    End Select
                    ' As in the blue pass, only codes 3/103 put the sport name and the measured
                    ' team count into the template name.
                    sFicheroPlantilla = "WelrodorLio_Plantilla_" & NombreDeporte & "_Grupos_" & Trim(iNroGruposPlantilla) & "_Equipos_" & Trim(iNroEquiposGrupo) & "_verde"
                Case 4, 104
                    Select Case iNroEquiposGrupo
                        Case 3 To 4
                            iNroGruposPlantilla = 8
                            sFicheroPlantilla = "WelrodorLio_Plantilla_BM_Grupos_8_Equipos_4_verde"
                        Case 5 To 6
                            iNroGruposPlantilla = 4
                            sFicheroPlantilla = "WelrodorLio_Plantilla_BM_Grupos_4_Equipos_6_verde"
                    End Select
                Case Else
                    Select Case iNroEquiposGrupo
                        Case 3 To 4
                            iNroGruposPlantilla = 8
                            sFicheroPlantilla = "WelrodorLio_Plantilla_Grupos_8_Equipos_4_verde"
                        Case 5 To 6
                            iNroGruposPlantilla = 4
                            sFicheroPlantilla = "WelrodorLio_Plantilla_Grupos_4_Equipos_6_verde"
                    End Select
            End Select
        End If

        '
        sFicheroFin = Replace(cbCom.SelectedItem.nombre, " ", "_")
        '
        '
        sFicheroFin = Replace(sFicheroFin, ".", "")
        ' For example, a competition named "Copa Sur" with two listed groups gives
        ' "WelrodorLio_Varios_Copa_Sur_verde_2".
        sFicheroFin = "WelrodorLio_Varios_" & sFicheroFin & "_verde_" & Trim(iNroGrupos)
        '
        Call WelrodorLio_Grupos_Preparar_Grafico(sFicheroPlantilla, sFicheroFin, ChkActPlantilla.Checked)
        '
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Varios", MsgBoxStyle.Information, "")

    End Sub
    '
    Public Sub WelrodorLio_Grupos_Preparar_Grafico(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)
        '
        Call Arrancar_Illustrator()
        '
        '
        ' Preparamos el fichero del gráfico
        ' Tenemos que hacer llamadas diferentes de WelrodorLio_Preparar_Ficheros() para que se abra correctamente el documento.
        '
        If WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Varios", bActPlantilla) = False Then Exit Sub
        '
        Me.Cursor = Cursors.WaitCursor
        ''' Inicio 2017
        If lstGrupos.Items.Count = 0 Then
            ' With no groups the league layout filler is used; each filler opens its own
            ' Illustrator reference on sFicheroDes.
            Call Rellenar_Grafico_Varios()
        Else
            ' With groups, the per-group filler is used; it draws at most eight checked groups.
            Call Rellenar_Grafico_Champions()
        End If
        ' The filled document is saved twice, once to sFicheroDes and once to sFicheroFin with
        ' ".ai" appended.
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        ' The document is closed and Illustrator quits after each colour, so the green pass starts
        ' with a new instance from Arrancar_Illustrator.
        documentRef.Close()
        appRef.Quit()
        ' A five-second pause comes after Quit and before the references are dropped and the next
        ' pass can begin.
        Threading.Thread.Sleep(5000)
        documentRef = Nothing
        appRef = Nothing
        Me.Cursor = Cursors.Default



    End Sub
    '
    Public Sub Rellenar_Grafico_Varios()
        '
        appRef = CreateObject("Illustrator.Application")
        ' Opens the file named by sFicheroDes; appRef and documentRef are the shared references
        ' that the save and close steps in WelrodorLio_Grupos_Preparar_Grafico use afterwards.
        documentRef = appRef.Open(sFicheroDes)
        ' Rellenamos los textos genericos.
        Call WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CLF_COMPE")
        Dim i, j As Short
        Dim iNroGrupos As Integer
        '
        iNroGrupos = lstGrupos.Items.Count
        ' Zero groups means a single league table, with results placed between the RES_TOPE_SUP
        ' and RES_TOPE_INF markers.
        If iNroGrupos = 0 Then
            Call Colocar_Datos_Coordenadas("RES_EQUL", "RES_FEC")
            Call Colocar_Datos_Coordenadas("RES_EQUL", "RES_HOR")
            WelrodorLio_Rellenar_Grafico_Resultados(cbDep.SelectedItem.indice, dgvRES, "", "RES_TOPE_SUP", "RES_TOPE_INF")
            Select Case cbDep.SelectedItem.indice
                ' Codes 3 and 103 map 7 standings columns (no PUN or PE), while other sports map
                ' 9. Each source column name lines up by position with its target layer prefix.
                Case 3, 103
                    Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF, 0, 99, True, "", "", {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_GF", "CLF_GC"})
                Case Else
                    Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF, 0, 99, True, "", "", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})

                    '
            End Select
            ' Tenemos que buscar un equipo que tenga 22 equipos, y ocultar los 2 últimos, si hubiera.
            '
            If dgvCLF.RowCount > 0 And dgvCLF.RowCount < 22 Then
                ' Hides the unused background rows of the 22-row template; for example, 18 teams
                ' clears rows 19 to 22. An empty table is skipped here.
                Call PrivoTor_Quitar_Fondos("CLF_FONDO", dgvCLF.RowCount + 1, 22)
            End If
            '
            If dgvCLF.RowCount < 22 Then
                ' Cambiar el alto del Fondo y la posición de la última línea
                Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF_EQU", "CLF_VERTICAL", dgvCLF.RowCount, 1, 6)
            End If
        Else
            ' j counts only checked groups, so the letter slots stay packed. If groups 1 and 3 of
            ' 3 are checked, they fill slots 1 and 2, and a ninth checked group ends the loop.
            j = 0
            For i = 0 To lstGrupos.Items.Count - 1
                If lstGrupos.GetItemChecked(i) Then
                    j = j + 1
                    If j > 8 Then
                        Exit For
                    End If
                    ' The group id is written into the GRUPO_<letter>_DES text for slot j.
                    Call WelrodorLio_Rellenar_Grafico_Textos(lstGrupos.Items.Item(i).indice, "GRUPO_" + T_LETRAS(j) + "_DES")
                    Select Case cbDep.SelectedItem.indice
                        Case 3, 103
                            Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "CLF_", {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_GF", "CLF_GC"})
                        Case Else
                            Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})

                            '
                    End Select
                    ' RESULTADOS
                    Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})
                    '
                    Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "PRO_", {"PARTIDO", "FECHA"}, {"PRO_PARTIDO", "PRO_FECHA"})
                    '
                    Call PintarPonerNegritaAEquiposPais(T_LETRAS(j), "ESP")
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Reloads only the next-round grid, for the round typed in txt_JorProx, so a different round
    ''' can be fetched without a full reload. It needs txt_Com and txt_FasCLF filled by
    ''' btn_Cargar_Click.
    ''' </summary>
    Private Sub btn_Pro_Click(sender As System.Object, e As System.EventArgs) Handles btn_Pro.Click
        Call WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO, CInt(txt_Com.Text), CShort(txt_JorProx.Text), CShort(txt_FasCLF.Text), "", txt_JorProx, True)
        ' Pinto las primeras cabeceras.
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Refresh()
    End Sub

    ''' <summary>
    ''' Reloads the results grid for the round in txt_Jor and repaints its headers; like
    ''' btn_Pro_Click, it relies on txt_Com and txt_FasCLF from a previous load.
    ''' </summary>
    Private Sub btn_Res_Click(sender As System.Object, e As System.EventArgs) Handles btn_Res.Click
        ' Caso Normla
        Call WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES, CInt(txt_Com.Text), CShort(txt_Jor.Text), CShort(txt_FasCLF.Text), txt_Jor, False)
        ' Pinto las primeras cabeceras.
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Refresh()
    End Sub


    Private Sub cbCom_Click(sender As Object, e As System.EventArgs) Handles cbCom.Click
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        If cbCom.SelectedIndex >= 0 Then
            ' The plain competition name is shown at once; btn_Cargar_Click later passes it to
            ' Sacar_Alias_Competicion and stores what that returns.
            txt_nbCompe.Text = cbCom.SelectedItem.nombre
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides the rows of all three grids according to the group checkboxes. Rows whose
    ''' GRUPO matches no listed group are not touched.
    ''' </summary>
    Private Sub btnGrupos_Click(sender As System.Object, e As System.EventArgs) Handles btnGrupos.Click
        '
        Me.dgvCLF.CurrentCell = Nothing
        Me.dgvRES.CurrentCell = Nothing
        Me.dgvPRO.CurrentCell = Nothing
        '
        Dim i, j As Short
        '
        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvCLF.RowCount - 1
                If lstGrupos.Items.Item(i).indice = dgvCLF.Item("GRUPO", j).Value Then
                    ' Unchecked groups are hidden only on screen; which groups go into the graphic
                    ' is decided by the checkboxes themselves.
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
    '
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        '
        appRef = CreateObject("Illustrator.Application")
        ' Works on whatever document is active in Illustrator, so one must already be open. Only
        ' path items whose names start with "RES2_" or "CLF2_" are renamed.
        For Each itemCapa As Object In appRef.ActiveDocument.PathItems
            Select Case Mid(UCase(itemCapa.Name), 1, 5)
                Case "RES2_"
                    itemCapa.name = Replace(itemCapa.name, "RES2_", "RES_")
                Case "CLF2_"
                    itemCapa.name = Replace(itemCapa.name, "CLF2_", "CLF_")
            End Select
        Next itemCapa
        MsgBox("FIN")
    End Sub
    ''' <summary>
    ''' Returns True as soon as a dgvRES row of group sGr has a numeric RESL, and False when no row
    ''' in that group does. The group comparison is exact, with no trimming or case folding.
    ''' </summary>
    Public Function CheckIfHayPartidosJugados(ByVal sGr As String) As Boolean
        Dim bHayPartidosJugados As Boolean = False
        Dim j As Short
        For j = 0 To dgvRES.RowCount - 1
            If dgvRES.Item("Grupo", j).Value = sGr Then
                If IsNumeric(dgvRES.Item("RESL", j).Value) Then
                    bHayPartidosJugados = True
                    Exit For
                End If
            End If
        Next
        Return bHayPartidosJugados
    End Function
    ''' <summary>
    ''' Applies the bold face to the name of every dgvCLF team whose Pais equals sPais, in the
    ''' result, standings and fixture texts. It scans all of dgvCLF, not only the rows of sGrupo, so
    ''' the group's text frames are searched for teams from every group.
    ''' </summary>
    Public Sub PintarPonerNegritaAEquiposPais(ByVal sGrupo As String, sPais As String)
        Dim i As Short
        Dim sEquipo As String

        For i = 0 To dgvCLF.RowCount - 1
            If dgvCLF.Item("Pais", i).Value = sPais Then
                ' The name is read from column index 2, not by column name. Dots become spaces and
                ' then a double space is collapsed once; for example, "R. Madrid" becomes "R
                ' Madrid" and then "R Madrid".
                sEquipo = Replace(dgvCLF.Item(2, i).Value, ".", " ")
                sEquipo = Replace(sEquipo, "  ", " ")
                '
                If sGrupo <> "" Then
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUL", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUV", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("PRO_" & sGrupo & "_PARTIDO", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("ACT_" & sGrupo & "_PARTIDO", sEquipo, "BentonSansCond-Bold")
                Else
                    WelrodorLio_Palabras_en_Negrita("RES_EQUL", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_EQUV", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("CLF_EQU", sEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("ACT_EQU", sEquipo, "BentonSansCond-Bold")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills the group layout: a competition and round header, then standings, results, next
    ''' fixtures and current fixtures for each checked group, up to eight. For each group it hides
    ''' one of two sublayers depending on the group's state. Template groups that no checked group
    ''' used are then deleted.
    ''' </summary>
    Public Sub Rellenar_Grafico_Champions()
        '
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        ' Rellenamos los textos genericos.
        Call WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CAB_COMPE")
        '
        Call WelrodorLio_Rellenar_Grafico_Textos(" Jornada " & txt_Jor.Text, "CAB_JORNADA")
        Call WelrodorLio_Posicionar_Cabecera_Jornada()
        Dim i, j, k, m, n As Short
        Dim sGr, sJorn, sResul As String
        '
        j = 0
        For i = 0 To lstGrupos.Items.Count - 1
            If lstGrupos.GetItemChecked(i) Then
                j = j + 1
                If j > 8 Then
                    Exit For
                End If
                ' The title shown is "GRUPO " followed by the group id, written to
                ' NB_GRUPO_<letter>.
                Call WelrodorLio_Rellenar_Grafico_Textos("GRUPO " + lstGrupos.Items.Item(i).indice, "NB_GRUPO_" + T_LETRAS(j))
                Select Case cbDep.SelectedItem.indice
                    Case 3, 103
                        ' Unlike Rellenar_Grafico_Varios, codes 3/103 here also fill a PUN column,
                        ' giving 8 columns against 9 for other sports.
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_GF", "CLF_GC"})
                        ' RESULTADOS
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})
                        '
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "PRO_", {"PARTIDO", "DIAHORA"}, {"PRO_PARTIDO", "PRO_FECHA"})
                        ' The ACT_ frames are filled from dgvRES, the current round, using the
                        ' same PARTIDO and DIAHORA columns as the next-round frames.
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "ACT_", {"PARTIDO", "DIAHORA"}, {"ACT_PARTIDO", "ACT_FECHA"})
                    Case Else
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})
                        ' RESULTADOS
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})
                        '
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "PRO_", {"PARTIDO", "DIAHORA"}, {"PRO_PARTIDO", "PRO_FECHA"})
                        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(i).indice, T_LETRAS(j), "ACT_", {"PARTIDO", "DIAHORA"}, {"ACT_PARTIDO", "ACT_FECHA"})
                End Select

                sJorn = "ACTUAL_JORNADA_" + T_LETRAS(j)
                sResul = "RESULTADOS_" + T_LETRAS(j)
                ' The state comes from the first result row of the group. "7" hides the
                ' ACTUAL_JORNADA sublayer; any other value, including "0" when the group has no
                ' rows, hides RESULTADOS.
                If GetEstadopPartidosGrupo(lstGrupos.Items.Item(i).indice) = "7" Then
                    ' Ocultamos la capa
                    For m = 1 To appRef.ActiveDocument.Layers.Count
                        ' The sublayer is found by name along DATOS > GRUPO_<letter> > sublayer,
                        ' so those layer names in the template must match exactly.
                        If appRef.ActiveDocument.Layers(m).Name = "DATOS" Then
                            sGr = "GRUPO_" + T_LETRAS(j)
                            For n = 1 To appRef.ActiveDocument.Layers(m).Layers.Count
                                If appRef.ActiveDocument.Layers(m).Layers(n).Name = sGr Then
                                    For k = 1 To appRef.ActiveDocument.Layers(m).Layers(n).Layers.Count
                                        If appRef.ActiveDocument.Layers(m).Layers(n).Layers(k).Name = sJorn Then
                                            Try
                                                appRef.ActiveDocument.Layers(m).Layers(n).Layers(k).Visible = False
                                            Catch ex As Exception
                                                MsgBox(ex.ToString)
                                            End Try
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                Else
                    For m = 1 To appRef.ActiveDocument.Layers.Count
                        If appRef.ActiveDocument.Layers(m).Name = "DATOS" Then
                            sGr = "GRUPO_" + T_LETRAS(j)
                            For n = 1 To appRef.ActiveDocument.Layers(m).Layers.Count
                                If appRef.ActiveDocument.Layers(m).Layers(n).Name = sGr Then
                                    For k = 1 To appRef.ActiveDocument.Layers(m).Layers(n).Layers.Count
                                        If appRef.ActiveDocument.Layers(m).Layers(n).Layers(k).Name = sResul Then
                                            Try
                                                appRef.ActiveDocument.Layers(m).Layers(n).Layers(k).Visible = False
                                            Catch ex As Exception
                                                MsgBox(ex.ToString)
                                            End Try
                                            ' Stops after hiding the first RESULTADOS sublayer,
                                            ' while the ACTUAL_JORNADA branch hides every match.
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
                '
                ' Ponemos en negrita el equipo español
                Call PintarPonerNegritaAEquiposPais(T_LETRAS(j), "ESP")
            End If
        Next
        ' Borramos las capas si estan vacias
        If lstGrupos.CheckedItems.Count > 0 Then
            ' Deletes the group layers after the last slot used, up to iNroGruposPlantilla; for
            ' example, 5 checked groups in an 8-group template deletes slots 6, 7 and 8. With more
            ' than 8 checked groups the loop does not run.
            For m = 1 To appRef.ActiveDocument.Layers.Count
                If appRef.ActiveDocument.Layers(m).Name = "DATOS" Then
                    For i = lstGrupos.CheckedItems.Count + 1 To iNroGruposPlantilla
                        sGr = "GRUPO_" + T_LETRAS(i)
                        For n = 1 To appRef.ActiveDocument.Layers(m).Layers.Count
                            If appRef.ActiveDocument.Layers(m).Layers(n).Name = sGr Then
                                Try
                                    appRef.ActiveDocument.Layers(m).Layers(n).Delete()
                                Catch ex As Exception
                                    MsgBox(ex.ToString)
                                End Try
                                ' After a layer is deleted the sublayer indexes shift, so the
                                ' search ends there and moves to the next slot.
                                Exit For
                            End If
                        Next
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the trimmed, upper-cased ESTADO of the first dgvRES row whose GRUPO equals sGrupo,
    ''' ignoring case and spaces around the grid value. It returns "0" when no row matches.
    ''' </summary>
    Public Function GetEstadopPartidosGrupo(ByVal sGrupo As String) As String

        '
        Dim sEstado As String = "0"

        For intFila1 As Short = 0 To dgvRES.Rows.Count - 1
            If UCase(Trim(dgvRES.Item("GRUPO", intFila1).Value)) = UCase(sGrupo) Then
                sEstado = UCase(Trim(dgvRES.Item("ESTADO", intFila1).Value))
                Exit For
            End If
        Next
        Return sEstado
        '
    End Function

    Private Sub ChkActPlantilla_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkActPlantilla.CheckedChanged

    End Sub
End Class

''' <summary>
''' Downloads the standings, current-round results and next-round fixtures for one tier (A to D) of
''' an Elvitra competition and turns them into Illustrator graphics. Load fills the tier list and
''' looks up the season and competition alias. Cargar checks the ids, resolves the Garbeto sport and
''' calls Cargar_Datos_Grupos, which fills the three grids and the list of groups for the tier.
''' Generating stays disabled until that load succeeds. It then picks templates by the number of
''' checked groups and, for the blue and then the green version, prepares the file, fills every
''' checked group's text frames, bolds "ESP" teams, saves and closes. LigaSel and
''' bClasificacionCargada carry state between these handlers.
''' </summary>
Public Class frmWelrodorLio2015_UEFAN
    ''' <summary>
    ''' Tier letter taken from the combo at load time; it filters groups and is embedded in the
    ''' output file names.
    ''' </summary>
    Dim LigaSel As String
    ''' <summary>
    ''' Set only by Cargar_Datos_Grupos, after the standings download fails or succeeds, and read
    ''' right after that call.
    ''' </summary>
    Dim bClasificacionCargada As Boolean

    Private Sub frmWelrodorLio2015_UEFAN_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' Each item pairs a display text with the tier letter, which is read back through indice
        ' when loading.
        cbLiga.Items.Add(New addListaChar("Liga A", "A"))
        cbLiga.Items.Add(New addListaChar("Liga B", "B"))
        cbLiga.Items.Add(New addListaChar("Liga C", "C"))
        cbLiga.Items.Add(New addListaChar("Liga D", "D"))

        ' Both lookups use the competition id already in the text box when the form opens.
        txt_idSeasonElvitra.Text = Sacar_Temporada_Elvitra(CInt(txt_idCompeElvitra.Text))
        txt_nbCompe.Text = Sacar_Alias_Competicion_con_idElvitra(CInt(txt_idCompeElvitra.Text))


    End Sub
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click

        If cbLiga.SelectedIndex < 0 Then
            MsgBox("HAY QUE SELECCIONAR UNA LIGA!!!", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        ' A non-numeric id is rejected before any lookup or download is tried.
        Dim iIdCompe As Integer, iIdSeason As Integer
        If Not Integer.TryParse(txt_idCompeElvitra.Text, iIdCompe) OrElse Not Integer.TryParse(txt_idSeasonElvitra.Text, iIdSeason) Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & vbCr & vbCr & "COMPROBAR el id de Competición y el id Season de ELVITRA", MsgBoxStyle.Exclamation, "")
            btn_Generar_Grafico.Enabled = False
            Exit Sub
        End If
        ' -1 means the competition is missing from the Garbeto database; falling back to 1 lets
        ' generation go on with feed team names.
        idDeporteGarbeto = GetDeporteGarbetoDeCompeticion(iIdCompe)
        If idDeporteGarbeto = -1 Then
            MsgBox("ERROR!!!. La competicion elegida, codigo Elvitra = " & Trim(txt_idCompeElvitra.Text) & ", no esta definida en la base de datos Garbeto. Se continua con el gráfico pero los nombres de los equipos seran los de los ficheros Elvitra, puedes cambairlos en el Flex.", MsgBoxStyle.Critical, "Atención")
            idDeporteGarbeto = 1
        End If

        ' Captured here so that a later change in the combo has no effect until Cargar is pressed
        ' again.
        LigaSel = cbLiga.SelectedItem.indice

        Me.Cursor = Cursors.WaitCursor
        ' False makes the load rebuild lstGrupos for the new tier.
        Cargar_Datos_Grupos(False)

        If Not bClasificacionCargada Then
            btn_Generar_Grafico.Enabled = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Generating depends on the grids and group list filled above, so it is only enabled after
        ' a successful load.
        btn_Generar_Grafico.Enabled = True

        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
    End Sub

    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        Dim iNumGrupos As Integer = lstGrupos.CheckedItems.Count
        Dim iNumEquipos As Int16 = lstGrupos.CheckedItems.Count
        Dim sFicPlantilla, sFicPlantillaVerde As String
        Dim sFicFinal As String

        ' Template choice follows the number of checked groups, not the tier, so unchecking groups
        ' changes the layout.
        Select Case lstGrupos.CheckedItems.Count
            Case 1
                sFicPlantillaVerde = ""
                sFicPlantilla = ""

                sFicPlantilla = "WelrodorLio_Plantilla_Futbol_UEFA_NAT_Grupos_1_Equipos4_Azul_2020"
                sFicPlantillaVerde = "WelrodorLio_Plantilla_Futbol_UEFA_NAT_Grupos_1_Equipos4_Verde_2020"

                ' E.g. name "UEFA Liga de Naciones", tier "A" gives
                ' "WelrodorLio_Futbol_UEFA_Liga_de_Naciones_1_ A_Azul".
                sFicFinal = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_1_ " & LigaSel & "_Azul"
                WelrodorLio_Grupos_Preparar_Grafico(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)

                sFicFinal = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_1_ " & LigaSel & "_Verde"
                WelrodorLio_Grupos_Preparar_Grafico(sFicPlantillaVerde, sFicFinal, ChkActPlantilla.Checked)

            Case 4
                sFicPlantillaVerde = ""
                sFicPlantilla = ""

                ' Only tiers A, B and C have four-group templates.
                Select Case LigaSel
                    Case "A", "B", "C"
                        sFicPlantilla = "WelrodorLio_Plantilla_Futbol_UEFA_NAT_Grupos_4_Equipos4_Azul_2020"
                        sFicPlantillaVerde = "WelrodorLio_Plantilla_Futbol_UEFA_NAT_Grupos_4_Equipos4_Verde_2020"
                End Select

                sFicFinal = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_ " & LigaSel & "_Azul"
                WelrodorLio_Grupos_Preparar_Grafico(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)

                sFicFinal = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_ " & LigaSel & "_Verde"
                WelrodorLio_Grupos_Preparar_Grafico(sFicPlantillaVerde, sFicFinal, ChkActPlantilla.Checked)

            ' Any other count, such as 2 or 3, stops before Illustrator is started, so no file is
            ' produced.
            Case Else
                MsgBox("NO HAY PLANTILLAS PARA ESTE NUMERO DE GRUPOS SELECCIONADO. TIENE QUE ELEGIR 1 o 4.", MsgBoxStyle.Critical, "ATENCIÖN")
                Exit Sub
        End Select

        MsgBox("GRÁFICOS GENERADOS" & Chr(13) & Chr(13) & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", MsgBoxStyle.Information, "")
    End Sub

    Public Sub Cargar_Datos_Grupos(bGrupos As Boolean)
        ' CInt assumes both boxes hold integers, which btn_Cargar_Click checks before calling
        ' this.
        If WelrodorLio_Descargar_Datos_Clasificacion(CInt(txt_idCompeElvitra.Text), CInt(txt_idSeasonElvitra.Text), 1, lstLog) = False Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & Chr(13) & Chr(13) & "COMPROBAR el id de Competición y el id Season de ELVITRA", MsgBoxStyle.Exclamation, "")
            bClasificacionCargada = False
            Exit Sub
        End If
        bClasificacionCargada = True

        'ASIGNAMOS LAS CLASIFICACIONES DEL GRUPO 1 al CLASIFICACION GRAL
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, True)

        'ACTUALIZAR COMPETICION CON LOS DATOS DE XML
        txt_nbCompe.Text = lista_Xml_F3.Item(0).nbCompe

        'CARGAMOS EL CALENDARIO DEL SECCION 1. DE MOMENTO VALDRÁ PARA TODAS LAS JORNADAS PENDIENTES DEL GRAFICO
        WelrodorLio_Descargar_Datos_Calendario(CInt(txt_idCompeElvitra.Text), CInt(txt_idSeasonElvitra.Text), 1, lstLog)
        Calendario_Comprobar_Jornada_Lista(1)

        ' The round shown on the graphic is whatever the classification step left in txt_JorCLF.
        txt_Jor.Text = Trim(txt_JorCLF.Text)

        'CARGAMOS LA JORNADA EN CURSO EN EL GRID DE RESULTADOS
        Rellenar_Resultados(dgvRES, CShort(txt_JorCLF.Text), CShort(txt_FasCLF.Text), 1)

        'Sacamos las cabeceras del grid de resultados
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)

        'CARGAMOS LA PROXIMA JORNADA EN EL GRID
        txt_JorProx.Text = Trim(CStr(CShort(txt_JorCLF.Text) + 1))
        Rellenar_Proxima_Jornada(dgvPRO, CShort(txt_JorProx.Text), CShort(txt_FasCLF.Text), 1)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)

        ' True keeps the current group list and its check marks.
        If bGrupos = False Then
            Dim sGrupoAnterior As String = ""
            lstGrupos.Items.Clear()
            For I As Int16 = 0 To dgvCLF.RowCount - 1
                ' InStr returns the match position, so any group whose value contains the tier
                ' letter counts as a match.
                If InStr(dgvCLF.Item("GRUPO", I).Value, LigaSel) Then
                    ' Only the previous row is compared, so a group is listed once only when all
                    ' its rows are adjacent in dgvCLF.
                    If sGrupoAnterior <> dgvCLF.Item("GRUPO", I).Value Then
                        lstGrupos.Items.Add(New addListaChar(dgvCLF.Item("GRUPO", I).Value, dgvCLF.Item("GRUPO", I).Value))
                    End If
                    sGrupoAnterior = dgvCLF.Item("GRUPO", I).Value

                End If
            Next


            ' Every group starts checked, so by default the template depends on how many groups
            ' the tier has.
            For I As Int16 = 0 To lstGrupos.Items.Count - 1
                lstGrupos.SetItemChecked(I, True)
            Next
        End If


    End Sub

    ''' <summary>
    ''' Produces one graphic per call, and generation calls it twice, once per colour template.
    ''' </summary>
    Public Sub WelrodorLio_Grupos_Preparar_Grafico(sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)

        Arrancar_Illustrator()
        ' The template must be prepared before Rellenar_Grafico_UEFAN opens sFicheroDes, which it
        ' reads afterwards.
        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        Me.Cursor = Cursors.WaitCursor

        Rellenar_Grafico_UEFAN()

        ' The filled document is saved both to the working file and to the final name with an .ai
        ' extension.
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        appRef.ActiveDocument.Close()

        ' Releasing both references lets the next call start from a new Illustrator application
        ' object.
        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default
    End Sub


    Public Sub Rellenar_Grafico_UEFAN()
        'Rellenar el gráfico

        appRef = CreateObject("Illustrator.Application")
        ' Text frames are filled by name in the working file that the preparation step left in
        ' sFicheroDes.
        documentRef = appRef.Open(sFicheroDes)

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor.Text, "CLF_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CLF_COMPE")

        'PONEMOS el Nº DE LA JORNADA que será la Jornada actual que hemos sacado de la fase en la que estamos
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor.Text, "CLF_JOR")

        'SACAMOS EN EL GRID, LAS CLASIFICACIONES, RESULTADOS Y PROXIMOS PS ENFRENTAMIENTOS
        If lstGrupos.Items.Count <> 0 Then
            Dim iGrupo As Int16 = 0
            ' iGrupo counts only checked groups, so if items 0 and 2 are checked they fill the
            ' blocks for T_LETRAS(1) and T_LETRAS(2).
            For I As Int16 = 0 To lstGrupos.Items.Count - 1
                If lstGrupos.GetItemChecked(I) = True Then
                    iGrupo += 1
                    ' At most nine checked groups are drawn; any further ones are ignored.
                    If iGrupo > 9 Then Exit For
                    WelrodorLio_Rellenar_Grafico_Textos(lstGrupos.Items(I).indice, "GRUPO_" + T_LETRAS(iGrupo) + "_DES")
                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items(I).indice, T_LETRAS(iGrupo), "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})
                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items(I).indice, T_LETRAS(iGrupo), "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})
                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, lstGrupos.Items(I).indice, T_LETRAS(iGrupo), "PRO_", {"EQUL", "EQUV", "HORA"}, {"PRO_EQUL", "PRO_EQUV", "PRO_HOR"})
                    ' Fixture dates come from the DIAMES column and are written as text, apart
                    ' from the column mapping above.
                    WelrodorLio_Rellenar_Grafico_Textos_DataGrid_Grupos(dgvPRO, lstGrupos.Items(I).indice, T_LETRAS(iGrupo), "PRO_", "DIAMES", "PRO_FEC")
                    PintarPonerNegritaAEquiposPais(T_LETRAS(iGrupo), "ESP", True, True, True)
                End If
            Next I
            ' Returning here means the fallback below runs only when lstGrupos is empty.
            Exit Sub
        End If

        ' With no groups listed, the whole standings and results grids go into block "A" with an
        ' empty group filter, and no fixtures are drawn.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, "", "A", "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, "", "A", "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})

    End Sub

    ''' <summary>
    ''' Reloads results for the round typed in txt_Jor and reapplies the headers, because the refill
    ''' resets the grid.
    ''' </summary>
    Private Sub btn_Res_Click(sender As Object, e As EventArgs) Handles btn_Res.Click
        Me.Cursor = Cursors.WaitCursor
        Rellenar_Resultados(dgvRES, CShort(txt_Jor.Text), CShort(txt_FasCLF.Text), 1)
        'Sacamos las cabeceras del grid de resultados
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reloads fixtures for the round typed in txt_JorProx, so an operator can pick a round other
    ''' than the current one plus one.
    ''' </summary>
    Private Sub btn_Pro_Click(sender As Object, e As EventArgs) Handles btn_Pro.Click
        Me.Cursor = Cursors.WaitCursor
        Rellenar_Proxima_Jornada(dgvPRO, CShort(txt_JorProx.Text), CShort(txt_FasCLF.Text), 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs over every team from index 0 to UBound and bolds, in the chosen tables of one group
    ''' block, each team whose Pais equals sPais.
    ''' </summary>
    Public Sub PintarPonerNegritaAEquiposPais(sGrupo As String, sPais As String, bRES As Boolean, bCLF As Boolean, bPRO As Boolean)
        For iequ As Int16 = 0 To CInt(UBound(datos_Equipos_elvitra))

            If datos_Equipos_elvitra(iequ).Pais = sPais Then
                'COGEMOS EL NOMBRE DEL EQUIPO PARA ASEGURARNOS QUE EN EL GRAPHIC ESTAN TODOS CON ALIAS
                Dim sNbEquipo As String

                'TRATAMIENTO PARTICULARIZADO
                sNbEquipo = Replace(datos_Equipos_elvitra(iequ).nbEquipo, ".", " ")
                ' Dots become spaces and a double space is then collapsed once, so "Rep. Checa"
                ' becomes "Rep Checa".
                sNbEquipo = Replace(sNbEquipo, "  ", " ")


                ' Frame names follow prefix, group letter and column, such as RES_A_EQUL for the
                ' home teams in block A.
                If bRES = True Then
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUL", sNbEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUV", sNbEquipo, "BentonSansCond-Bold")
                End If

                If bCLF = True Then
                    WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sNbEquipo, "BentonSansCond-Bold")
                End If

                If bPRO = True Then
                    WelrodorLio_Palabras_en_Negrita("PRO_" & sGrupo & "_EQUL", sNbEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("PRO_" & sGrupo & "_EQUV", sNbEquipo, "BentonSansCond-Bold")
                End If

            End If
        Next
    End Sub
End Class

' Loads a basketball competition's standings, results and next round into three grids (dgvCLF,
' dgvRES, dgvPRO), lets the user choose which groups to show, and fills Illustrator templates with
' that data to save graphics. Load finds the competition through unique id 6201 and its season,
' the first Paint reads the last played round and phase, and btn_Cargar then downloads results,
' the next round and the standings and rebuilds the group list. Generating a graphic reads the
' grids, the checked groups and the text boxes, so a load must come first. Module-level state such
' as appRef, documentRef, sFicheroDes, sFicheroFin, lista_Xml_F3 and CodigoDeporte passes data
' between these steps and the helper routines.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports QUABEFEN
Imports Microsoft.Office.Interop
Imports Illustrator

Partial Public Class FrmWelrodorLio2015_Euroliga

    ''' <summary>
    ''' Set from txt_idCompe only in btn_Cargar_Click; btn_Res and btn_Pro reuse it, so before any
    ''' load they send the Integer default of 0.
    ''' </summary>
    Dim idCompe As Integer
    ''' <summary>
    ''' Makes the Paint handler run its lookup once per form load; Load resets it to False.
    ''' </summary>
    Dim bActivate As Boolean
    Dim nbCompe As String
    Dim Cab_Competicion As String

    ''' <summary>
    ''' Puts the form at frmMenu's position, then resolves competition 6201: Sacar_Compecicion fills
    ''' CodigoDeporte, NombreDeporte and txt_nbCompe, and GetCurrentCompetitionId gives the
    ''' competition id shown in txt_idCompe. piTemporadaElvitra is shown in txt_idSeasonElvitra,
    ''' which Cargar_Datos_Grupos later sends as the season id.
    ''' </summary>
    Private Sub frmWelrodorLio2015_Champions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim idSeasonBBDD As String
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        bActivate = False

        Dim piTemporadaElvitra As Integer = 0
        Sacar_Compecicion(0, 6201)

        idSeasonBBDD = Trim(GetCurrentCompetitionId(6201, piTemporadaElvitra))
        txt_idCompe.Text = idSeasonBBDD
        txt_nbCompe.Text = Sacar_Alias_Competicion(txt_idCompe.Text, txt_nbCompe.Text, 1)
        txt_idSeasonElvitra.Text = Trim(piTemporadaElvitra)

    End Sub


    ''' <summary>
    ''' Runs on the first paint, once Load has filled txt_idCompe. It reads the last played round
    ''' and its phase code, and puts that same phase in both the current and the next-round phase
    ''' boxes.
    ''' </summary>
    Private Sub FrmWelrodorLio2015_Euroliga_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim iCodigoFase As Short
        Dim iValorJornadaJugada As Short

        If Not bActivate Then
            bActivate = True
            iValorJornadaJugada = GARBETO_Calendario_GetUltimaFaseJornadaJugadas(txt_idCompe.Text, iCodigoFase)
            txt_Jor.Text = Trim(iValorJornadaJugada)
            Txt_CodFase.Text = Trim(iCodigoFase)
            txt_FaseProx.Text = Trim(iCodigoFase)
        End If


    End Sub

    ''' <summary>
    ''' Order matters: results, then next round, then the alias, then standings bound to dgvCLF, and
    ''' last the group list, which is read from dgvCLF's GRUPO column.
    ''' </summary>
    Private Sub btn_Cargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cargar.Click
        Dim nPaginas As Short
        'Descargar resultados y pasarlos a las cabeceras del data grid
        Cursor = Cursors.WaitCursor

        ' txt_idCompe must hold a whole number, because the implicit Integer conversion throws
        ' otherwise.
        idCompe = txt_idCompe.Text
        WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES, idCompe, txt_Jor.Text, Txt_CodFase.Text, txt_Jor, True)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)

        'llevar a txt_prox  = txt_jor+1
        If IsNumeric(txt_Jor.Text) Then
            txt_JorProx.Text = Trim(CShort(txt_Jor.Text) + 1)
            WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO, idCompe, txt_JorProx.Text, txt_FaseProx.Text, "", txt_JorProx, False)
        End If

        nbCompe = Sacar_Alias_Competicion(txt_idCompe.Text, txt_nbCompe.Text, 1)
        Cab_Competicion = nbCompe
        txt_nbCompe.Text = Cab_Competicion

        btn_Generar_Grafico.Enabled = True

        ' lista_Xml_F3 is module-level; Cargar_Datos_Grupos reads the competition name from its
        ' first item.
        lista_Xml_F3 = Leer_ClfCompeticionesGarbeto(idCompe, 1)
        dgvCLF.DataSource = lista_Xml_F3

        ListarGruposDeClf()

        Refresh()
        Cursor = Cursors.Default

        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information)

    End Sub
    
    ''' <summary>
    ''' Another load path that gets standings and calendar through the Elvitra season id and refills
    ''' all three grids from them. When bGrupos is False it rebuilds lstGrupos in the same way as
    ''' ListarGruposDeClf.
    ''' </summary>
    Public Sub Cargar_Datos_Grupos(ByVal bGrupos As Boolean)
        Dim nPaginas As Short


        'llevar a txt_clf == jornada == max(x.jornada)
        If Not WelrodorLio_Descargar_Datos_Clasificacion(txt_idCompe.Text, txt_idSeasonElvitra.Text, 1, lstLog) Then
            ' On a failed download the method stops here, so the grids and text boxes keep their
            ' previous contents.
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & vbCr & vbCr &
            "COMPROBAR el id de Competición y el id Season de ELVITRA", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, True)
        End If

        ' Takes the name from the first standings item, so an empty lista_Xml_F3 throws here.
        txt_nbCompe.Text = lista_Xml_F3.Item(0).nbCompe


        WelrodorLio_Descargar_Datos_Calendario(txt_idCompe.Text, txt_idSeasonElvitra.Text, 1, lstLog)
        Calendario_Comprobar_Jornada_Lista(1)

        'Descargar resultados y pasarlos a las cabeceras del data grid
        txt_Jor.Text = Trim(txt_JorCLF.Text)
        ' Results come from the round and phase the standings report, not from the earlier txt_Jor
        ' value.
        Rellenar_Resultados(dgvRES, txt_JorCLF.Text, txt_FasCLF.Text, 1)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)

        'llevar a txt_prox  = txt_jor+1
        txt_JorProx.Text = Trim(CShort(txt_JorCLF.Text) + 1)
        Rellenar_Proxima_Jornada(dgvPRO, txt_JorProx.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)

        If Not bGrupos Then
            Dim sAux As String = ""
            lstGrupos.Items.Clear()
            ' A group is added only when GRUPO differs from the row just before it, so rows must
            ' be sorted by group: A, A, B, A lists A, B, A.
            For iFila As Short = 0 To dgvCLF.RowCount - 1
                If sAux <> dgvCLF.Item("GRUPO", iFila).Value Then
                    lstGrupos.Items.Add(New addListaChar(dgvCLF.Item("GRUPO", iFila).Value, dgvCLF.Item("GRUPO", iFila).Value))
                End If
                sAux = dgvCLF.Item("GRUPO", iFila).Value
            Next
            For iFila As Short = 0 To lstGrupos.Items.Count - 1
                lstGrupos.SetItemChecked(iFila, True)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Picks the template by how many groups are checked: 1 uses Grupos_1, 2 uses Grupos_2, and 3
    ''' or more use Grupos_4. The output name is the same in every case.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Grafico.Click

        Dim sFicPlantilla As String
        Dim sFicFinal As String

        ' An empty group list means the standings have no groups, and the ungrouped path below is
        ' taken with no selection check.
        If (lstGrupos.Items.Count > 0) Then
            If (lstGrupos.CheckedItems.Count = 0) Then
                MsgBox("HAY QUE SELECCIONAR ALGUN GRUPO.", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        If (lstGrupos.Items.Count > 0) Then

            Select Case CShort(lstGrupos.CheckedItems.Count)
                Case 1
                    sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Grupos_1"
                    sFicFinal = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_")
                Case 2
                    sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Grupos_2"
                    sFicFinal = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_")
                Case Else
                    sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Grupos_4"
                    sFicFinal = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_")
            End Select

            WelrodorLio_Grupos_Preparar_Grafico_Euroliga(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)
        Else

            ' Without groups, two colour versions are produced. Spaces in the competition name
            ' become underscores: "Euroliga Final" gives
            ' "WelrodorLio_Baloncesto_Euroliga_Final_Azul".
            sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Euroliga_2016_Modelo_1_Azul"
            sFicFinal = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_") & "_Azul"
            sFicheroDes = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_")
            WelrodorLio_Grupos_Preparar_Grafico_Euroliga_SinGrupos(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)


            sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Euroliga_2016_Modelo_1_Verde"
            sFicFinal = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_") & "_Verde"
            sFicheroDes = "WelrodorLio_Baloncesto_" & Replace(txt_nbCompe.Text, " ", "_")
            WelrodorLio_Grupos_Preparar_Grafico_Euroliga_SinGrupos(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)

        End If

        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr &
               "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Baloncesto", MsgBoxStyle.Information)

    End Sub
    ''' <summary>
    ''' Starts Illustrator, prepares the template and output files, fills the document, saves it
    ''' twice (to sFicheroDes and to sFicheroFin with ".ai"), then closes it and drops both COM
    ''' references.
    ''' </summary>
    Public Sub WelrodorLio_Grupos_Preparar_Grafico_Euroliga(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantillas As Boolean)

        Arrancar_Illustrator()
        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Baloncesto", bActPlantillas)

        Cursor = Cursors.WaitCursor
        Rellenar_Grafico_Euroliga()

        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens sFicheroDes and writes the round and competition name. Checked groups are then
    ''' numbered 1, 2 and so on, and the T_LETRAS entry for that number picks the frames, so the
    ''' second checked group fills "GRUPO_" + T_LETRAS(2) + "_DES" and the matching CLF_ and RES_
    ''' frames.
    ''' </summary>
    Public Sub Rellenar_Grafico_Euroliga()

        Dim iGrupo As Short

        'Appref es el programa y el documento el AI 
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor.Text, "CLF_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CLF_COMPE")

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor.Text, "CLF_JOR")
        iGrupo = 0

        For icontador As Short = 0 To lstGrupos.Items.Count - 1
            If lstGrupos.GetItemChecked(icontador) = True Then
                iGrupo = iGrupo + 1
                ' Stops after four checked groups, the count of the largest template, Grupos_4;
                ' any later checked groups are left out.
                If iGrupo > 4 Then Exit For

                WelrodorLio_Rellenar_Grafico_Textos(lstGrupos.Items.Item(icontador).indice, "GRUPO_" + T_LETRAS(iGrupo) + "_DES")

                ' The two arrays pair up by position: grid column "PTO" goes to frame prefix
                ' "CLF_PTO", "GF" goes to "CLF_GF", and so on.
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items.Item(icontador).indice,
                                        T_LETRAS(iGrupo),
                                        "CLF_",
                                        {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC"},
                                        {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_GF",
                                         "CLF_GC"})


                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items.Item(icontador).indice,
                       T_LETRAS(iGrupo),
                       "RES_",
                       {"EQUL", "EQUV", "RESL", "RESV"},
                       {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})

                ' Bolds, inside this group's frames, the teams whose Pais is "ESP".
                PintarPonerNegritaAEquiposPais(T_LETRAS(iGrupo), "ESP")

            End If
        Next

    End Sub

#Region "Botones"
    ''' <summary>
    ''' Reloads only the results for the round and phase now typed in, using idCompe from the last
    ''' Cargar; the final argument is False here but True in btn_Cargar.
    ''' </summary>
    Private Sub btn_Res_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res.Click
        Dim nPaginas As Short
        'Descargar resultados y pasarlos a las cabeceras del data grid

        Cursor = Cursors.WaitCursor
        WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES, idCompe, txt_Jor.Text, Txt_CodFase.Text, txt_Jor, False)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads only the next round, one after txt_Jor; nothing happens if txt_Jor is not numeric.
    ''' </summary>
    Private Sub btn_Pro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Pro.Click
        Cursor = Cursors.WaitCursor
        'llevar a txt_prox  = txt_jor+1
        If IsNumeric(txt_Jor.Text) Then
            txt_JorProx.Text = Trim(CShort(txt_Jor.Text) + 1)
            WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO, idCompe, txt_JorProx.Text, txt_FaseProx.Text, "", txt_JorProx, False)
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Puts the chosen .ai file path in txt_Plantilla.
    ''' </summary>
    Private Sub btn_Carpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Carpeta.Click
        Dim fd As OpenFileDialog = New OpenFileDialog()
        fd.InitialDirectory = "C:" & DIR_AS_GRAFICOS
        fd.Filter = "Todos los Ficheros (*.ai)|*.ai"
        fd.FilterIndex = 1
        fd.RestoreDirectory = True

        If fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                txt_Plantilla.Text = fd.FileName
            Catch ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " + ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The current cells are cleared first because a DataGridView throws when the row holding its
    ''' current cell is made invisible.
    ''' </summary>
    Private Sub btnGrupos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrupos.Click
        dgvCLF.CurrentCell = Nothing
        dgvRES.CurrentCell = Nothing
        dgvPRO.CurrentCell = Nothing

        'Desactivar grupos clf
        For iCheck As Short = 0 To lstGrupos.Items.Count - 1
            For iFila As Short = 0 To dgvCLF.RowCount - 1
                If lstGrupos.Items.Item(iCheck).indice = dgvCLF.Item("GRUPO", iFila).Value Then
                    dgvCLF.Rows(iFila).Visible = lstGrupos.GetItemChecked(iCheck)
                End If
            Next
        Next

        For iCheck As Short = 0 To lstGrupos.Items.Count - 1
            For iFila As Short = 0 To dgvRES.RowCount - 1
                If lstGrupos.Items.Item(iCheck).indice = dgvRES.Item("GRUPO", iFila).Value Then
                    dgvRES.Rows(iFila).Visible = lstGrupos.GetItemChecked(iCheck)
                End If
            Next
        Next

        For iCheck As Short = 0 To lstGrupos.Items.Count - 1
            For iFila As Short = 0 To dgvPRO.RowCount - 1
                If lstGrupos.Items.Item(iCheck).indice = dgvPRO.Item("GRUPO", iFila).Value Then
                    dgvPRO.Rows(iFila).Visible = lstGrupos.GetItemChecked(iCheck)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds the group list from dgvCLF with the same adjacent-row check and checks every group,
    ''' so by default Generar uses all of them (Grupos_4 when there are three or more).
    ''' </summary>
    Public Sub ListarGruposDeClf()
        Dim sAux As String

        sAux = ""
        lstGrupos.Items.Clear()
        For iFila As Short = 0 To dgvCLF.RowCount - 1
            If sAux <> dgvCLF.Item("GRUPO", iFila).Value Then
                lstGrupos.Items.Add(New addListaChar(dgvCLF.Item("GRUPO", iFila).Value, dgvCLF.Item("GRUPO", iFila).Value))
            End If
            sAux = dgvCLF.Item("GRUPO", iFila).Value
        Next

        For iFila As Short = 0 To lstGrupos.Items.Count - 1
            lstGrupos.SetItemChecked(iFila, True)
        Next

    End Sub

#End Region

#Region "Equipos Mismo Pais en Negrita"
    ''' <summary>
    ''' For each team whose Pais equals sPais exactly, turns dots in its alias into spaces and then
    ''' collapses one level of doubled spaces: "R. Madrid" becomes "R  Madrid" and then "R Madrid".
    ''' That name is bolded in the grouped frames when sGrupo is given, or in the plain RES_ and
    ''' CLF_ frames when sGrupo is empty.
    ''' </summary>
    Public Sub PintarPonerNegritaAEquiposPais(ByVal sGrupo As String, ByVal sPais As String)
        Dim sNbEquipo As String

        For i As Short = 0 To UBound(datos_Equipos_garbeto)
            If datos_Equipos_garbeto(i).Pais = sPais Then
                sNbEquipo = Replace(datos_Equipos_garbeto(i).nbAlias, ".", " ")
                sNbEquipo = Replace(sNbEquipo, "  ", " ")
                If sGrupo <> "" Then
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUL", sNbEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUV", sNbEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sNbEquipo, "BentonSansCond-Bold")
                Else
                    WelrodorLio_Palabras_en_Negrita("RES_EQUL", sNbEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_EQUV", sNbEquipo, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("CLF_EQU", sNbEquipo, "BentonSansCond-Bold")
                End If

            End If
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Same start, save and close sequence as the grouped version, but fills the single-table
    ''' layout.
    ''' </summary>
    Public Sub WelrodorLio_Grupos_Preparar_Grafico_Euroliga_SinGrupos(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPalntilla As Boolean)

        Arrancar_Illustrator()
        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Baloncesto", bActPalntilla)

        Cursor = Cursors.WaitCursor

        Rellenar_Grafico_Euroliga_SinGrupos()

        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills the single-table layout: RES_FEC and RES_HOR are placed against RES_EQUL, results go
    ''' between RES_TOPE_SUP and RES_TOPE_INF, and standings rows 0 to 99 fill the CLF_ frames.
    ''' </summary>
    Public Sub Rellenar_Grafico_Euroliga_SinGrupos()

        'Appref es el programa y el documento el AI 
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        Colocar_Datos_Coordenadas("RES_EQUL", "RES_FEC")

        Colocar_Datos_Coordenadas("RES_EQUL", "RES_HOR")

        WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES, "", "RES_TOPE_SUP", "RES_TOPE_INF")
        ' In this layout the grid columns GF and GC go to frames CLF_PF and CLF_PC, not CLF_GF and
        ' CLF_GC as in the grouped layout.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF, 0, 99, True, "", "",
                                        {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC"},
                                        {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_PF", "CLF_PC"})
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor.Text, "RES_JOR")
        PintarPonerNegritaAEquiposPais("", "ESP")

        WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CAB_COMPE")
        ' The leading space in " JORNADA " is kept in the header text before the header is
        ' repositioned.
        WelrodorLio_Rellenar_Grafico_Textos(" JORNADA " & txt_Jor.Text, "CAB_JORNADA")
        WelrodorLio_Posicionar_Cabecera_Jornada()


    End Sub


    ''' <summary>
    ''' Builds a MySQL query over ODBC that joins Competiciones to Conceptos (idTipo 4) to get the
    ''' sport name, with IFNULL giving an empty name when no concept matches. An idCompe of 0
    ''' selects by idCompeUnico among rows with idEstado 0; any other value selects that idCompe.
    ''' Sorting by idCompe descending makes row 0 the highest id.
    ''' </summary>
    Public Sub Sacar_Compecicion(ByVal idCompe As Integer, ByVal idCompeUnico As Integer)
        Dim sqlTmp As String
        Dim dtsTmp As DataTable
        sqlTmp = "SELECT COM.*, IFNULL(nbConcepto,'') as nbDeporte FROM Competiciones COM"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN Conceptos CON  ON CON.idTipo = 4"
        sqlTmp = sqlTmp & "                               AND CON.idConcepto = COM.idDeporte"

        Select Case idCompe
            Case 0
                sqlTmp = sqlTmp & " WHERE idCompeUnico = " & Trim(idCompeUnico)
                sqlTmp = sqlTmp & "   AND idEstado = 0" 'Para que me saque idCompe de idCompeUnico directamente
            Case Else
                sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(idCompe)
        End Select

        sqlTmp = sqlTmp & " ORDER BY idCompe DESC"

        dtsTmp = New DataTable
        Try
            Dim adp As New OdbcDataAdapter(sqlTmp, odbcMysql)
            adp.Fill(dtsTmp)
            adp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dtsTmp.Rows.Count > 0 Then

            CodigoDeporte = dtsTmp.Rows(0).Item("idDeporte")
            ' Removes "Masculino", "Femenino" and every space from the sport name, e.g.
            ' "Baloncesto Masculino" gives "Baloncesto".
            NombreDeporte = Replace(dtsTmp.Rows(0).Item("nbDeporte"), "Masculino", "")
            NombreDeporte = Replace(NombreDeporte, "Femenino", "")
            NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))

            txt_nbCompe.Text = Trim(dtsTmp.Rows(0).Item("nbCompe"))

        Else
            ' When no competition matches, CodigoDeporte, NombreDeporte and txt_nbCompe keep their
            ' previous values.
            MsgBox("NO EXISTE LA COMPETICIÓN INTRODUCIDA", MsgBoxStyle.Exclamation)
        End If

        dtsTmp = Nothing
    End Sub

    Private Sub txt_idCompe_TextChanged(sender As Object, e As EventArgs) Handles txt_idCompe.TextChanged

    End Sub

    Private Sub txt_idCompe_Click(sender As Object, e As EventArgs) Handles txt_idCompe.Click

    End Sub
End Class

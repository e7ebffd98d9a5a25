' Loads up to three competitions' standings and round results into grid pairs (dgvCLFn, dgvRESn),
' then builds the checked charts as Illustrator files through COM automation. Loading runs from
' btn_Cargar or btn_ComN into WelrodorLio_Cargar_Competicion, which downloads data for the season
' in txt_idSeasonElvitra and fills the grids and round boxes. btn_Generar_Grafico then reads those
' grids. A single chart runs prepare, fill, save and quit in one call. A composite chart splits
' the work into Preparar (which sets bCompuestoPreparado), one fill per competition against the
' same template file, and Cerrar. Module-level values such as sFicheroDes, sFicheroFin, appRef,
' documentRef and idDeporteGarbeto carry state between these calls, so their order matters.
Imports Illustrator
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Data
Imports System.Data.Odbc
Public Class frmWelrodorLio2024_ESP

    ''' <summary>
    ''' Template name prefix. The competition id or ids are appended, for example id 23 gives
    ''' "Plantilla_Futbol_Compe_23" and ids 23 and 102 give "Plantilla_Futbol_Compe_23_102".
    ''' </summary>
    Public PLANTILLA_FUTBOL_1_COMPE As String = "Plantilla_Futbol_Compe_"
    ''' <summary>
    ''' Output name prefix. Each competition description is appended with spaces and dots turned
    ''' into underscores.
    ''' </summary>
    Public DEST_FUTBOL_1_COMPE As String = "Futbol_Compe_"
    ''' <summary>
    ''' Result of the last composite prepare step. It is reassigned on every composite chart, and
    ''' the fill and close calls run only while it is True.
    ''' </summary>
    Private bCompuestoPreparado As Boolean


    ''' <summary>
    ''' Places the form over frmMenu, derives the season from sFechaGrafico and fills the list of
    ''' possible charts.
    ''' </summary>
    Private Sub frmWelrodorLio2024_ESP_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sAnio As Short
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        Me.AutoScroll = True

        ' Mid takes the first four characters as the year. If the next two characters (the month)
        ' are below 8, the season is the year before. For example, text starting "202403" gives
        ' 2023 and text starting "202409" gives 2024.
        sAnio = Mid(sFechaGrafico, 1, 4)
        If CShort(Mid(sFechaGrafico, 5, 2)) < 8 Then
            sAnio = sAnio - 1
        End If

        Me.txt_idSeasonElvitra.Text = Trim(sAnio)
        ' CodigoDeporte is the first argument of every WelrodorLio_Rellenar_Grafico_Resultados
        ' call in the pre-2024 fill methods below.
        CodigoDeporte = 1

        ' The check list must hold these items before btn_Generar_Grafico can select anything.
        LoadPosiblesGraficos(chkLst1)
    End Sub
    ''' <summary>
    ''' Loads all three competitions from the ids typed in txt_Com1..3, each into its own grid pair
    ''' and text boxes.
    ''' </summary>
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        Me.Cursor = Cursors.WaitCursor
        idDeporteGarbeto = 1
        ' The index argument (1, 2, 3) ties each load to the same index used by
        ' Rellenar_Resultados and the calendar check, so each competition keeps its own slot.
        WelrodorLio_Cargar_Competicion(txt_Com1.Text, 1, dgvCLF1, dgvRES1, txt_JorCLF1, txt_FasCLF1, txt_Jor1, txt_ComDescri1)
        WelrodorLio_Cargar_Competicion(txt_Com2.Text, 2, dgvCLF2, dgvRES2, txt_JorCLF2, txt_FasCLF2, txt_Jor2, txt_ComDescri2)


        ' The third competition loads with idDeporteGarbeto = 101 and the first two with 1. The
        ' value must be set before each load and is put back to 1 afterwards, because btn_Com1 and
        ' btn_Com2 load without setting it.
        idDeporteGarbeto = 101
        WelrodorLio_Cargar_Competicion(txt_Com3.Text, 3, dgvCLF3, dgvRES3, txt_JorCLF3, txt_FasCLF3, txt_Jor3, txt_ComDescri3)

        idDeporteGarbeto = 1
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", vbInformation, "")
        ' The standings reload and chart buttons are enabled here, after all three loads have
        ' returned.
        btn_CargarClf.Enabled = True
        btn_Generar_Grafico.Enabled = True
    End Sub

    ''' <summary>
    ''' Refills only the results grid for the round typed in txt_Jor1, without downloading again,
    ''' then reapplies the grid headers.
    ''' </summary>
    Private Sub btn_Res1_Click(sender As Object, e As EventArgs) Handles btn_Res1.Click
        Rellenar_Resultados(dgvRES1, txt_Jor1.Text, txt_FasCLF1.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES1, False, 20)
    End Sub
    ''' <summary>
    ''' Same as btn_Res1 for the second competition, passing 18 instead of 20 to the header call.
    ''' </summary>
    Private Sub btn_Res2_Click(sender As Object, e As EventArgs) Handles btn_Res2.Click
        Rellenar_Resultados(dgvRES2, txt_Jor2.Text, txt_FasCLF2.Text, 2)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES2, False, 18)
    End Sub

    ''' <summary>
    ''' Validates the descriptions, then builds every checked chart in check-list order using the
    ''' grids already loaded.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        Dim sNomPlantilla As String
        Dim sNomFichFinal As String

        ' A competition with id "0" is skipped by the check, because
        ' WelrodorLio_Cargar_Competicion leaves its grids empty and no description is needed for
        ' it.
        If Trim(txt_ComDescri1.Text) = "" AndAlso Trim(txt_Com1.Text) <> "0" Then
            MsgBox("DEBE DE INTRODUCIR EL NOMBRE DE LA COMPETICIÓN CON ID = " _
                   & Trim(txt_Com1.Text) & vbCr & vbCr _
                 & "PARA NO SACAR UNA COMPETICIÓN PORNER EN EL ID 0 Y PULSAR EL BOTÓN >>", vbExclamation)
            Exit Sub
        End If
        If Trim(txt_ComDescri2.Text) = "" AndAlso Trim(txt_Com2.Text) <> "0" Then
            MsgBox("DEBE DE INTRODUCIR EL NOMBRE DE LA COMPETICIÓN CON ID = " _
                   & Trim(txt_Com2.Text) & vbCr & vbCr _
                 & "PARA NO SACAR UNA COMPETICIÓN PORNER EN EL ID 0 Y PULSAR EL BOTÓN >>", vbExclamation)
            Exit Sub
        End If
        If Trim(txt_ComDescri3.Text) = "" AndAlso Trim(txt_Com3.Text) <> "0" Then
            MsgBox("DEBE DE INTRODUCIR EL NOMBRE DE LA COMPETICIÓN CON ID = " _
                   & Trim(txt_Com3.Text) & vbCr & vbCr _
                 & "PARA NO SACAR UNA COMPETICIÓN PORNER EN EL ID 0 Y PULSAR EL BOTÓN >>", vbExclamation)
            Exit Sub
        End If

        ' Illustrator is started before the check-list test, so it is already running when the
        ' "select a chart" message appears.
        Call Arrancar_Illustrator()
        Me.Cursor = Cursors.WaitCursor
        If chkLst1.CheckedItems.Count = 0 Then
            MsgBox("DEBE SELECCIONAR EL GRAFICO(S) A GENERAR", vbExclamation)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        ' The indice value of each checked item must match one of the five values added in
        ' LoadPosiblesGraficos. An unmatched value falls through the Select without doing
        ' anything.
        For i As Integer = 0 To chkLst1.CheckedItems.Count - 1
            Select Case chkLst1.CheckedItems(i).indice
                Case "1"
                    ' Example: id "23" with description "1ª Div. Mas" gives template
                    ' "Plantilla_Futbol_Compe_23". For the output, spaces become "_" to give
                    ' "1ª_Div._Mas", then the dot replace gives "Futbol_Compe_1ª_Div__Mas".
                    sNomPlantilla = PLANTILLA_FUTBOL_1_COMPE & Trim(txt_Com1.Text)
                    sNomFichFinal = DEST_FUTBOL_1_COMPE & Replace(txt_ComDescri1.Text, " ", "_")
                    sNomFichFinal = Replace(sNomFichFinal, ".", "_")
                    ' The last two numbers (7 and 18 here, 6 and 19 for the second competition, 3
                    ' and 15 for the third) are passed to the standings fill. The composite cases
                    ' repeat the same pairs, so a change must be made in both places.
                    WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), sNomPlantilla, sNomFichFinal, 7, 18, ChkActPlantilla.Checked)
                Case "2"
                    sNomPlantilla = PLANTILLA_FUTBOL_1_COMPE & Trim(txt_Com2.Text)
                    sNomFichFinal = DEST_FUTBOL_1_COMPE & Replace(txt_ComDescri2.Text, " ", "_")
                    sNomFichFinal = Replace(sNomFichFinal, ".", "_")
                    WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES2, dgvCLF2, Trim(txt_Jor2.Text), Trim(txt_Com2.Text), sNomPlantilla, sNomFichFinal, 6, 19, ChkActPlantilla.Checked)
                Case "3"
                    sNomPlantilla = PLANTILLA_FUTBOL_1_COMPE & Trim(txt_Com3.Text)
                    sNomFichFinal = DEST_FUTBOL_1_COMPE & Replace(txt_ComDescri3.Text, " ", "_")
                    sNomFichFinal = Replace(sNomFichFinal, ".", "_")
                    WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES3, dgvCLF3, Trim(txt_Jor3.Text), Trim(txt_Com3.Text), sNomPlantilla, sNomFichFinal, 3, 15, ChkActPlantilla.Checked)
                Case "10"
                    ' The composite template name joins both ids, and the output name joins both
                    ' descriptions with "_". A template for this exact pair must therefore exist.
                    sNomPlantilla = PLANTILLA_FUTBOL_1_COMPE & Trim(txt_Com1.Text) & "_" & Trim(txt_Com2.Text)
                    sNomFichFinal = DEST_FUTBOL_1_COMPE & Replace(txt_ComDescri1.Text, " ", "_") & "_" & Replace(txt_ComDescri2.Text, " ", "_")
                    sNomFichFinal = Replace(sNomFichFinal, ".", "_")

                    ' Only the files are prepared here. The grid arguments are not used by the
                    ' prepare step.
                    WelrodorLio_Futbol_Preparar_Grafico_Compuesto_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), sNomPlantilla, sNomFichFinal, ChkActPlantilla.Checked)
                    ' Each fill call reopens sFicheroDes and writes into the group named after its
                    ' own competition id, so the composite template must hold one GRF_COM_<id>
                    ' group per competition.
                    If bCompuestoPreparado Then
                        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), 7, 18)
                        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRES2, dgvCLF2, Trim(txt_Jor2.Text), Trim(txt_Com2.Text), 6, 19)
                        ' Cerrar saves the AI, EPS and PDF copies and quits Illustrator, so it
                        ' must come after every fill for this chart.
                        WelrodorLio_Futbol_Cerrar_Grafico_Compuesto_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), sNomPlantilla, sNomFichFinal, ChkActPlantilla.Checked)
                    End If

                ' Three-competition composite. It follows the same prepare, fill, close order as
                ' case "10", with one extra fill for the third competition.
                Case "100"
                    sNomPlantilla = PLANTILLA_FUTBOL_1_COMPE & Trim(txt_Com1.Text) & "_" & Trim(txt_Com2.Text) & "_" & Trim(txt_Com3.Text)
                    sNomFichFinal = DEST_FUTBOL_1_COMPE & Replace(txt_ComDescri1.Text, " ", "_") & "_" & Replace(txt_ComDescri2.Text, " ", "_") & "_" & Replace(txt_ComDescri3.Text, " ", "_")
                    sNomFichFinal = Replace(sNomFichFinal, ".", "_")

                    WelrodorLio_Futbol_Preparar_Grafico_Compuesto_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), sNomPlantilla, sNomFichFinal, ChkActPlantilla.Checked)
                    If bCompuestoPreparado Then
                        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), 7, 18)
                        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRES2, dgvCLF2, Trim(txt_Jor2.Text), Trim(txt_Com2.Text), 6, 19)
                        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRES3, dgvCLF3, Trim(txt_Jor3.Text), Trim(txt_Com3.Text), 3, 15)
                        WelrodorLio_Futbol_Cerrar_Grafico_Compuesto_2024(dgvRES1, dgvCLF1, Trim(txt_Jor1.Text), Trim(txt_Com1.Text), sNomPlantilla, sNomFichFinal, ChkActPlantilla.Checked)
                    End If

            End Select

        Next
        Me.Cursor = Cursors.Default

        ' sFicheroFin holds the name set by the last chart processed, so with several charts
        ' checked only the last name is shown.
        MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & sFicheroFin & ".ai", vbInformation)
    End Sub
    ''' <summary>
    ''' Pre-2024 two-competition chart. It runs only when WelrodorLio_Preparar_Ficheros returns
    ''' True, because VB evaluates "=" before Not, so the test equals the returned value. It saves
    ''' an AI copy to both paths, closes the document and drops the COM references without quitting
    ''' Illustrator.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico(sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)
        If Not WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) = False Then
            WelrodorLio_Futbol_Rellenar_Grafico()
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

            appRef.ActiveDocument.Close()
            documentRef = Nothing
            appRef = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same as WelrodorLio_Futbol_Preparar_Grafico but fills three competitions. Illustrator is also
    ''' left running here.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_TresCompes(sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)
        If Not WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) = False Then
            WelrodorLio_Futbol_Rellenar_Grafico_Tres_Compes()
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

            appRef.ActiveDocument.Close()
            documentRef = Nothing
            appRef = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Fills both tables in one document opened from sFicheroDes, which WelrodorLio_Preparar_Ficheros
    ''' must have set first.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico()

        ' CreateObject attaches to Illustrator or starts it, and the document is then opened from
        ' sFicheroDes. Every item name below must exist in that template.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        ' Places the date and time items relative to RES1_EQUL before the results are written.
        Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
        Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")
        ' The results for competition 1 are written between the items RES1_TOPE_SUP and
        ' RES1_TOPE_INF.
        WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES1, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
        ' The two arrays pair up by position, so grid column "PTO" fills item "CLF1_PTO", "EQU"
        ' fills "CLF1_EQU" and so on. Both arrays must keep the same length and order.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "", _
        New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
        New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
        WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(txt_Jor1.Text), "CAB_JORNADA_1")

        Dim n As Integer
        n = dgvCLF1.RowCount
        If n <> 0 Then
        End If

        ' The template holds 20 standings backgrounds. With 18 rows, backgrounds 19 and 20 are
        ' removed. With 0 rows none are removed, but the height adjustment below still runs with a
        ' count of 0.
        If dgvCLF1.RowCount > 0 And dgvCLF1.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
        End If
        If dgvCLF1.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", dgvCLF1.RowCount, 1, 6)
        End If


        Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_FEC")
        Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_HOR")
        WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES2, 2, "RES2_TOPE_SUP", "RES2_TOPE_INF")
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "", _
        New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
        New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})
        WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(txt_Jor2.Text), "CAB_JORNADA_2")

        ' The second table follows the same rule with 22 backgrounds. For example, 20 rows removes
        ' backgrounds 21 and 22.
        If dgvCLF2.RowCount > 0 And dgvCLF2.RowCount < 22 Then
            PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 22)
        End If
        If dgvCLF2.RowCount < 22 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", dgvCLF2.RowCount, 1, 6)
        End If


    End Sub

    ''' <summary>
    ''' Reloads only the first competition. It uses the current idDeporteGarbeto, which btn_Cargar
    ''' and btn_CargarClf both leave at 1.
    ''' </summary>
    Private Sub btn_Com1_Click(sender As Object, e As EventArgs) Handles btn_Com1.Click
        WelrodorLio_Cargar_Competicion(txt_Com1.Text, 1, dgvCLF1, dgvRES1, txt_JorCLF1, txt_FasCLF1, txt_Jor1, txt_ComDescri1)
    End Sub

    Private Sub btn_Com2_Click(sender As Object, e As EventArgs) Handles btn_Com2.Click
        WelrodorLio_Cargar_Competicion(txt_Com2.Text, 2, dgvCLF2, dgvRES2, txt_JorCLF2, txt_FasCLF2, txt_Jor2, txt_ComDescri2)
    End Sub

    ''' <summary>
    ''' Clears the grids and the round box first, so an id of 0 leaves the slot empty and returns. A
    ''' non-numeric id throws when the text is converted to Integer.
    ''' </summary>
    Public Sub WelrodorLio_Cargar_Competicion(iCom As Integer, indF1 As Short, dgvCLF As DataGridView, dgvRES As DataGridView, _
                                         txt_JorCLF As TextBox, txt_FasCLF As TextBox, txt_JorCAL As TextBox, txt_ComDES As TextBox)
        Dim iJorCal As Short

        dgvCLF.DataSource = Nothing
        dgvRES.DataSource = Nothing
        txt_JorCAL.Text = ""
        If iCom = 0 Then
            Exit Sub
        End If


        ' txt_idSeasonElvitra must hold a number, because CInt throws on empty or non-numeric text.
        WelrodorLio_Descargar_Datos_Calendario(iCom, CInt(txt_idSeasonElvitra.Text), indF1, lstLog)
        ' The standings download always passes 1 as its third argument, while the calendar
        ' download passes the slot index indF1.
        WelrodorLio_Descargar_Datos_Clasificacion(iCom, CInt(txt_idSeasonElvitra.Text), 1, lstLog)

        txt_ComDES.Text = Sacar_Alias_Competicion_con_idElvitra(iCom)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, False)
        ' Uses the round reported by the calendar check when it is positive. Otherwise it falls
        ' back to the standings round and marks the box GreenYellow so the fallback is visible.
        iJorCal = Calendario_Comprobar_Jornada_Lista(indF1)
        txt_JorCAL.BackColor = Color.White
        If iJorCal > 0 Then
            txt_JorCAL.Text = Trim(iJorCal)
        Else
            txt_JorCAL.Text = Trim(txt_JorCLF.Text)
            txt_JorCAL.BackColor = Color.GreenYellow
        End If


        ' CShort needs txt_JorCAL to hold a number, so on the fallback path txt_JorCLF must not be
        ' empty or "-".
        Rellenar_Resultados(dgvRES, CShort(txt_JorCAL.Text), txt_FasCLF.Text, indF1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, False, 20)

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Reloads only the standings, for the fixed ids 23, 102 and 903 and the season in
    ''' txt_idSeasonElvitra. The ids typed in the form are not used here.
    ''' </summary>
    Private Sub btn_CargarClf_Click(sender As Object, e As EventArgs) Handles btn_CargarClf.Click
        Me.Cursor = Cursors.WaitCursor
        idDeporteGarbeto = 1

        ' lista_Xml_F3 is overwritten for each competition, and each grid fill directly follows
        ' its assignment. Keep each read and fill together when reordering.
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(23, CInt(txt_idSeasonElvitra.Text)), 1, 1)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF1, txt_JorCLF1, txt_FasCLF1, False)

        idDeporteGarbeto = 1
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(102, CInt(txt_idSeasonElvitra.Text)), 2, 1)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF2, txt_JorCLF2, txt_FasCLF2, False)

        ' As in btn_Cargar, the third competition is read with idDeporteGarbeto = 101, and the
        ' value is set back to 1 afterwards.
        idDeporteGarbeto = 101
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(903, CInt(txt_idSeasonElvitra.Text)), 3, 1)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF3, txt_JorCLF3, txt_FasCLF3, False)

        idDeporteGarbeto = 1

        Me.Cursor = Cursors.Default
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", vbInformation, "")
        btn_Generar_Grafico.Enabled = True
    End Sub
    ''' <summary>
    ''' Pre-2024 single-competition fill into the document at sFicheroDes. The indice value selects
    ''' which grid pair and item prefix (RES1/CLF1, RES2/CLF2, RES3/CLF3) are used. Any other value
    ''' opens the document and writes nothing.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Sencillo(indice As Short)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        Select Case indice
            Case 1
                Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
                Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")
                WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES1, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "", _
                New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
                New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})


                Dim n As Integer
                n = dgvCLF1.RowCount
                If n <> 0 Then
                End If

                If dgvCLF1.RowCount > 0 And dgvCLF1.RowCount < 20 Then
                    PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
                End If
                If dgvCLF1.RowCount < 20 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", dgvCLF1.RowCount, 1, 6)
                End If
                ' Unlike the two-competition fill, the single chart writes the round to
                ' CAB_JORNADA, not CAB_JORNADA_1.
                WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(txt_Jor1.Text), "CAB_JORNADA")

            Case 2
                Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_FEC")
                Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_HOR")
                WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES2, 2, "RES2_TOPE_SUP", "RES2_TOPE_INF")
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "", _
                    New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
                    New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})


                If dgvCLF2.RowCount > 0 And dgvCLF2.RowCount < 22 Then
                    PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 22)
                End If
                If dgvCLF2.RowCount < 22 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", dgvCLF2.RowCount, 1, 6)
                End If
                WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(txt_Jor2.Text), "CAB_JORNADA")

            Case 3

                Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_FEC")
                Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_HOR")
                WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES3, 3, "RES3_TOPE_SUP", "RES3_TOPE_INF")
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF3, 0, 99, True, "", "", _
                    New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
                    New String() {"CLF3_PTO", "CLF3_EQU", "CLF3_PUN", "CLF3_PJ", "CLF3_PG", "CLF3_PE", "CLF3_PP", "CLF3_GF", "CLF3_GC"})


                WelrodorLio_Rellenar_Grafico_Textos("J" & txt_Jor3.Text, "LIGA3_JOR")

                ' This template has 33 standings backgrounds. For example, 16 rows removes
                ' backgrounds 17 through 33.
                If dgvCLF3.RowCount > 0 And dgvCLF3.RowCount < 33 Then
                    PrivoTor_Quitar_Fondos("CLF3_FONDO", dgvCLF3.RowCount + 1, 33)
                End If
                If dgvCLF3.RowCount < 33 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF3_EQU", "CLF3_VERTICAL", dgvCLF3.RowCount, 1, 6)
                End If

                ' The third competition writes the round twice: "J" plus the number into LIGA3_JOR
                ' and "JORNADA " plus the number into CAB_JORNADA.
                WelrodorLio_Rellenar_Grafico_Textos("JORNADA " & Trim(txt_Jor3.Text), "CAB_JORNADA")

        End Select
    End Sub
    ''' <summary>
    ''' Prepares the files, fills the competition chosen by indice, saves an AI copy to both paths
    ''' and closes the document. Illustrator is left running.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Sencillo(indice As Short, sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)

        If Not WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) = False Then

            WelrodorLio_Futbol_Rellenar_Grafico_Sencillo(indice)
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

            appRef.ActiveDocument.Close()
            documentRef = Nothing
            appRef = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Looks up the highest round in Clasificacion for the competitions whose idCompeUnico matches
    ''' sComUnico and whose idEstado is 0. It writes that round and the idCompe into the given text
    ''' boxes.
    ''' </summary>
    Public Sub WelrodorLio_Get_DatosCompe_Con_idUnico(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, txtJor As TextBox, sComUnico As String)
        Dim sSqlTmp As String
        sSqlTmp = "SELECT MAX(Jornada) as Jornada, CLF.idCompe as idCompe"
        sSqlTmp = sSqlTmp & " FROM Clasificacion CLF"
        sSqlTmp = sSqlTmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
        ' The "?" placeholder is positional under ODBC, so the parameter added below binds by
        ' order and not by its name.
        sSqlTmp = sSqlTmp & " WHERE COM.idCompeUnico = ?"
        sSqlTmp = sSqlTmp & "   AND COM.idEstado = 0"


        Dim tabla As DataTable = New DataTable
        Try
            Dim sda As System.Data.Odbc.OdbcDataAdapter = New System.Data.Odbc.OdbcDataAdapter(sSqlTmp, Modulos_Connection_String_odbc.odbcMysql)
            sda.SelectCommand.Parameters.AddWithValue("idCompeUnico", sComUnico)
            sda.Fill(tabla)
            sda.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' An aggregate without GROUP BY returns one row even when nothing matches. That row has a
        ' null Jornada, which sets the boxes to -1, -1 and "-".
        If tabla.Rows.Count > 0 Then
            If IsDBNull(tabla.Rows(0).Item("Jornada")) = False Then
                txtJor.Text = Trim(tabla.Rows(0).Item("Jornada"))
                txtCom.Text = Trim(tabla.Rows(0).Item("idCompe"))
                txtJorCLF.Text = Trim(tabla.Rows(0).Item("Jornada"))
            Else
                txtJor.Text = "-1"
                txtCom.Text = "-1"
                txtJorCLF.Text = "-"
            End If
        End If
        tabla = Nothing
    End Sub


    ''' <summary>
    ''' Same as btn_Res2 for the third competition.
    ''' </summary>
    Private Sub btn_Res3_Click(sender As Object, e As EventArgs) Handles btn_Res3.Click
        Rellenar_Resultados(dgvRES3, txt_Jor3.Text, txt_FasCLF3.Text, 3)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES3, False, 18)
    End Sub
    ''' <summary>
    ''' Pre-2024 three-competition fill. It follows the same sequence as the two-competition fill,
    ''' adding RES3/CLF3 items and a CAB_JORNADA_3 round label.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Tres_Compes()

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
        Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")
        WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES1, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "", _
        New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
        New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
        WelrodorLio_Rellenar_Grafico_Textos("J" & txt_Jor1.Text, "CAB_JORNADA_1")


        Dim n As Integer
        n = dgvCLF1.RowCount
        If n <> 0 Then
        End If

        If dgvCLF1.RowCount > 0 And dgvCLF1.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
        End If
        If dgvCLF1.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", dgvCLF1.RowCount, 1, 6)
        End If


        Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_FEC")
        Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_HOR")
        WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES2, 2, "RES2_TOPE_SUP", "RES2_TOPE_INF")
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "", _
        New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
        New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})
        WelrodorLio_Rellenar_Grafico_Textos("J" & txt_Jor2.Text, "CAB_JORNADA_2")

        If dgvCLF2.RowCount > 0 And dgvCLF2.RowCount < 22 Then
            PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 22)
        End If
        If dgvCLF2.RowCount < 22 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", dgvCLF2.RowCount, 1, 6)
        End If

        Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_FEC")
        Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_HOR")
        WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES3, 3, "RES3_TOPE_SUP", "RES3_TOPE_INF")
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF3, 0, 99, True, "", "", _
        New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, _
        New String() {"CLF3_PTO", "CLF3_EQU", "CLF3_PUN", "CLF3_PJ", "CLF3_PG", "CLF3_PE", "CLF3_PP", "CLF3_GF", "CLF3_GC"})


        WelrodorLio_Rellenar_Grafico_Textos("J" & txt_Jor3.Text, "CAB_JORNADA_3")

        n = dgvCLF3.RowCount
        If n <> 0 Then
        End If

        ' This template holds 16 backgrounds for the third table, not the 33 used by the single
        ' third-competition chart. Each threshold belongs to its own template.
        If dgvCLF3.RowCount > 0 And dgvCLF3.RowCount < 16 Then
            PrivoTor_Quitar_Fondos("CLF3_FONDO", dgvCLF3.RowCount + 1, 16)
        End If
        If dgvCLF3.RowCount < 16 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF3_EQU", "CLF3_VERTICAL", dgvCLF3.RowCount, 1, 6)
        End If

    End Sub

    Private Sub ChkActPlantilla_CheckedChanged(sender As Object, e As EventArgs) Handles ChkActPlantilla.CheckedChanged

    End Sub
    ''' <summary>
    ''' 2024 single chart. When WelrodorLio_Preparar_Ficheros_2024 returns True, it fills the chart,
    ''' saves AI to sFicheroDes, then AI, EPS and PDF under sFicheroFin, closes the document and
    ''' quits Illustrator. The next chart in the loop restarts Illustrator through CreateObject.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRes As DataGridView, dgvClf As DataGridView, sJornada As String, idCompeElvitra As Integer, sFicPlantilla As String, sFicFinal As String, iLimiteSup As Integer, iLimiteInf As Integer, bActPlantilla As Boolean)

        If WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) Then

            WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRes, dgvClf, sJornada, idCompeElvitra, iLimiteSup, iLimiteInf)
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
            WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")
            WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")

            appRef.ActiveDocument.Close()
            documentRef = Nothing
            appRef.Quit()
            appRef = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Only prepares the template and output files. The result is stored in bCompuestoPreparado so
    ''' the caller can decide whether to run the fills and Cerrar.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Compuesto_2024(dgvRes As DataGridView, dgvClf As DataGridView, sJornada As String, idCompeElvitra As Integer, sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)

        bCompuestoPreparado = WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)
    End Sub
    ''' <summary>
    ''' Finishes a composite chart after all its fills. It saves the same four copies as the single
    ''' chart, then closes the document and quits Illustrator.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Cerrar_Grafico_Compuesto_2024(dgvRes As DataGridView, dgvClf As DataGridView, sJornada As String, idCompeElvitra As Integer, sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")
        WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")

        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef.Quit()
        appRef = Nothing
    End Sub

    ''' <summary>
    ''' Opens sFicheroDes and writes one competition into the group GRF_COM_&lt;id&gt;. For example,
    ''' id 23 and round "5" put "Jornada 5" into "GRF_COM_23/CABECERA/JORNADA/CAB_JORNADA". The
    ''' results and standings are then written for the same id.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRes As DataGridView, dgvClf As DataGridView, sJornada As String, idCompeElvitra As Integer, iLimiteSup As Integer, iLimiteInf As Integer)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)


        Call RellenarTextItem("GRF_COM_" & Trim(idCompeElvitra) & "/CABECERA/JORNADA/CAB_JORNADA", "Jornada " & Trim(sJornada))

        WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes, idCompeElvitra, Nothing, False)
        ' The limit pair from the caller is passed through unchanged to the standings fill.
        WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvClf, idCompeElvitra, False, iLimiteSup, iLimiteInf)


    End Sub
    ''' <summary>
    ''' Item texts are shown in the list. The second value is the indice that btn_Generar_Grafico
    ''' matches in its Select Case, so both sides must change together.
    ''' </summary>
    Public Sub LoadPosiblesGraficos(chkLst As CheckedListBox)

        chkLst.Items.Clear()

        chkLst.Items.Add(New addListaChar("1ª Div Mas.", "1"))
        chkLst.Items.Add(New addListaChar("2ª Div Mas.", "2"))
        chkLst.Items.Add(New addListaChar("1ª Div Fem.", "3"))
        chkLst.Items.Add(New addListaChar("1ª Div + 2ª Div Mas.", "10"))
        chkLst.Items.Add(New addListaChar("1ª + 2ª Mas.+ 1ª Fem", "100"))

    End Sub
    ''' <summary>
    ''' Lays out a 15-row by 3-column grid of boxes in a fixed template, copying size and position
    ''' from the model items CUADRO_MODELO and DSI_MODELO.
    ''' </summary>
    Public Sub probar()
        sFicheroDes = "c:\drasara\graficos\elranex_2024\Plantilla_Pagina_Completa_Mod_5.ai"
        Call Arrancar_Illustrator()
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        ' Every item below is looked up on activeLayer after this layer call.
        PonerLayerActiva("QUINIELA/SIM_NEGROS")

        For n As Short = 1 To 15

            For i As Short = 1 To 3
                Select Case i
                    Case 1
                        ' Each RN box takes the model's width and height. Column 1 sits at the
                        ' model's left, column X one model width to the right and column 2 two
                        ' widths to the right.
                        activeLayer.pageitems("RN_1_" & Trim(n)).width = activeLayer.pageitems("CUADRO_MODELO").width
                        activeLayer.pageitems("RN_1_" & Trim(n)).height = activeLayer.pageitems("CUADRO_MODELO").height
                        activeLayer.pageitems("RN_1_" & Trim(n)).left = activeLayer.pageitems("CUADRO_MODELO").left
                        ' Rows step down by one model height. For example, with a height of 20,
                        ' row 3 has top = model top - 40.
                        activeLayer.pageitems("RN_1_" & Trim(n)).Top = activeLayer.pageitems("CUADRO_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))

                        activeLayer.pageitems("DSI_1_" & Trim(n)).left = activeLayer.pageitems("DSI_MODELO").left
                        activeLayer.pageitems("DSI_1_" & Trim(n)).Top = activeLayer.pageitems("DSI_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))

                        activeLayer.pageitems("SI_1_" & Trim(n)).left = activeLayer.pageitems("DSI_MODELO").left
                        activeLayer.pageitems("SI_1_" & Trim(n)).Top = activeLayer.pageitems("DSI_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))
                        ' SI is brought to the front before DSI, so DSI ends up above both SI and
                        ' the RN box of the same cell.
                        activeLayer.pageitems("SI_1_" & Trim(n)).zOrder(AiZOrderMethod.aiBringToFront)
                        activeLayer.pageitems("DSI_1_" & Trim(n)).zOrder(AiZOrderMethod.aiBringToFront)

                    Case 2
                        activeLayer.pageitems("RN_X_" & Trim(n)).width = activeLayer.pageitems("CUADRO_MODELO").width
                        activeLayer.pageitems("RN_X_" & Trim(n)).height = activeLayer.pageitems("CUADRO_MODELO").height
                        activeLayer.pageitems("RN_X_" & Trim(n)).left = activeLayer.pageitems("CUADRO_MODELO").left + activeLayer.pageitems("CUADRO_MODELO").Width
                        activeLayer.pageitems("RN_X_" & Trim(n)).Top = activeLayer.pageitems("CUADRO_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))

                        activeLayer.pageitems("DSI_X_" & Trim(n)).left = activeLayer.pageitems("DSI_MODELO").left + activeLayer.pageitems("CUADRO_MODELO").Width
                        activeLayer.pageitems("DSI_X_" & Trim(n)).Top = activeLayer.pageitems("DSI_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))

                        activeLayer.pageitems("SI_X_" & Trim(n)).left = activeLayer.pageitems("DSI_MODELO").left + activeLayer.pageitems("CUADRO_MODELO").Width
                        activeLayer.pageitems("SI_X_" & Trim(n)).Top = activeLayer.pageitems("DSI_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))
                        activeLayer.pageitems("SI_X_" & Trim(n)).zOrder(AiZOrderMethod.aiBringToFront)
                        activeLayer.pageitems("DSI_X_" & Trim(n)).zOrder(AiZOrderMethod.aiBringToFront)


                    Case 3
                        activeLayer.pageitems("RN_2_" & Trim(n)).width = activeLayer.pageitems("CUADRO_MODELO").width
                        activeLayer.pageitems("RN_2_" & Trim(n)).height = activeLayer.pageitems("CUADRO_MODELO").height
                        activeLayer.pageitems("RN_2_" & Trim(n)).left = activeLayer.pageitems("CUADRO_MODELO").left + activeLayer.pageitems("CUADRO_MODELO").Width + activeLayer.pageitems("CUADRO_MODELO").Width
                        activeLayer.pageitems("RN_2_" & Trim(n)).Top = activeLayer.pageitems("CUADRO_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))

                        activeLayer.pageitems("DSI_2_" & Trim(n)).left = activeLayer.pageitems("DSI_MODELO").left + activeLayer.pageitems("CUADRO_MODELO").Width + activeLayer.pageitems("CUADRO_MODELO").Width
                        activeLayer.pageitems("DSI_2_" & Trim(n)).Top = activeLayer.pageitems("DSI_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))

                        activeLayer.pageitems("SI_2_" & Trim(n)).left = activeLayer.pageitems("DSI_MODELO").left + activeLayer.pageitems("CUADRO_MODELO").Width + activeLayer.pageitems("CUADRO_MODELO").Width
                        activeLayer.pageitems("SI_2_" & Trim(n)).Top = activeLayer.pageitems("DSI_MODELO").top - (activeLayer.pageitems("CUADRO_MODELO").height * (n - 1))
                        activeLayer.pageitems("SI_2_" & Trim(n)).zOrder(AiZOrderMethod.aiBringToFront)
                        activeLayer.pageitems("DSI_2_" & Trim(n)).zOrder(AiZOrderMethod.aiBringToFront)

                End Select
            Next
        Next

    End Sub


End Class

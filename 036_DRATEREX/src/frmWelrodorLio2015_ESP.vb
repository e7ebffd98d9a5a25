' Builds sports graphics in Illustrator for up to three competitions: it loads standings and round
' results into grids on the form, then fills Illustrator templates from those grids and saves the
' output. Loading runs through WelrodorLio_Cargar_Competicion, which downloads calendar and
' standings and decides which round's results to show. Generating runs through the three
' Preparar_Grafico variants, and each one follows the same order: prepare the files, open a fresh
' Illustrator instance and fill it, save twice, close, and release. The steps share module-level
' state: idDeporteGarbeto, lista_Xml_F3, CodigoDeporte, sFicheroDes, sFicheroFin, appRef and
' documentRef, so the order of calls matters.
Imports Illustrator
Imports System.Data.Odbc

''' <summary>
''' The grids dgvCLFn and dgvRESn and the text boxes txt_JorN are the only hand-off between loading
''' and drawing, so a graphic shows whatever the grids hold when it is generated.
''' </summary>
Public Class frmWelrodorLio2015_ESP

    Private Sub frmWelrodorLio2015_ESP_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Places the form at the same screen position as the menu form.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        Me.AutoScroll = True

        Dim AnoSiguinte As Short
        ' The first four characters of sFechaGrafico are read as the year and the next two as the
        ' month; months before 8 belong to the season that began the previous year, e.g. "202103…"
        ' gives 2020 and "202109…" gives 2021.
        AnoSiguinte = Mid(sFechaGrafico, 1, 4)
        If CShort(Mid(sFechaGrafico, 5, 2)) < 8 Then
            AnoSiguinte = AnoSiguinte - 1
        End If
        Me.txt_idSeasonElvitra.Text = Trim(AnoSiguinte)

        ' CodigoDeporte is shared state and is later passed to every
        ' WelrodorLio_Rellenar_Grafico_Resultados call.
        CodigoDeporte = 1

    End Sub

    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click

        Me.Cursor = Cursors.WaitCursor

        ' idDeporteGarbeto is a shared value read during loading. It must be set before each
        ' competition's load: 1 for the first two competitions and 101 for the third.
        idDeporteGarbeto = 1
        ' The text of txt_ComN is converted to the Integer parameter iCom on the call, so a
        ' non-numeric ID throws before any loading starts.
        Call WelrodorLio_Cargar_Competicion(Me.txt_Com1.Text, 1, Me.dgvCLF1, Me.dgvRES1, Me.txt_JorCLF1, Me.txt_FasCLF1, Me.txt_Jor1, Me.txt_ComDescri1)
        Call WelrodorLio_Cargar_Competicion(Me.txt_Com2.Text, 2, Me.dgvCLF2, Me.dgvRES2, Me.txt_JorCLF2, Me.txt_FasCLF2, Me.txt_Jor2, Me.txt_ComDescri2)

        idDeporteGarbeto = 101
        Call WelrodorLio_Cargar_Competicion(Me.txt_Com3.Text, 3, Me.dgvCLF3, Me.dgvRES3, Me.txt_JorCLF3, Me.txt_FasCLF3, Me.txt_Jor3, Me.txt_ComDescri3)

        ' Resets idDeporteGarbeto so that later code reading it does not inherit the value set for
        ' the third competition.
        idDeporteGarbeto = 1
        Me.Cursor = Cursors.Default

        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")

        ' Both buttons stay disabled until a load has finished, so a classification reload or a
        ' graphic cannot run on empty grids.
        Me.btn_CargarClf.Enabled = True
        Me.btn_Generar_Grafico.Enabled = True

    End Sub

    Private Sub btn_Res1_Click(sender As Object, e As EventArgs) Handles btn_Res1.Click

        ' Refills the results grid for the round typed in txt_Jor1, which lets the user view
        ' another round without reloading the competition; the header step runs afterwards because
        ' it works on the freshly filled grid.
        Call Rellenar_Resultados(Me.dgvRES1, Me.txt_Jor1.Text, Me.txt_FasCLF1.Text, 1)

        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(Me.dgvRES1, False, 20)

    End Sub

    Private Sub btn_Res2_Click(sender As Object, e As EventArgs) Handles btn_Res2.Click

        Call Rellenar_Resultados(Me.dgvRES2, Me.txt_Jor2.Text, Me.txt_FasCLF2.Text, 2)
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(Me.dgvRES2, False, 18)

    End Sub

    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click

        ' A competition with a non-zero ID must have a description before anything is drawn;
        ' entering ID 0 is the way to skip a competition.
        If Trim(Me.txt_ComDescri1.Text) = "" AndAlso Trim(Me.txt_Com1.Text) <> "0" Then
            MsgBox("DEBE DE INTRODUCIR EL NOMBRE DE LA COMPETICIÓN CON ID = " & Trim(Me.txt_Com1.Text) & Chr(13) & Chr(13) & "PARA NO SACAR UNA COMPETICIÓN PORNER EN EL ID 0 Y PULSAR EL BOTÓN >>", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Trim(Me.txt_ComDescri2.Text) = "" AndAlso Trim(Me.txt_Com2.Text) <> "0" Then
            MsgBox("DEBE DE INTRODUCIR EL NOMBRE DE LA COMPETICIÓN CON ID = " & Trim(Me.txt_Com2.Text) & Chr(13) & Chr(13) & "PARA NO SACAR UNA COMPETICIÓN PORNER EN EL ID 0 Y PULSAR EL BOTÓN >>", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Illustrator is started once here, before the eight template runs below.
        Call Arrancar_Illustrator()

        Me.Cursor = Cursors.WaitCursor

        ' Eight documents are produced, each in a green and a blue variant: one with all three
        ' competitions, one with the first two, then one per competition. Every call reads the
        ' same grids, so they must already be loaded.
        Call WelrodorLio_Futbol_Preparar_Grafico_TresCompes("WelrodorLio_Plantilla_Futbol_Primera_Segunda_Femenina_Verde_2021", "WelrodorLio_Futbol_Primera_Segunda_Femenina_Verde_2021", Me.ChkActPlantilla.Checked)
        Call WelrodorLio_Futbol_Preparar_Grafico_TresCompes("WelrodorLio_Plantilla_Futbol_Primera_Segunda_Femenina_Azul_2021", "WelrodorLio_Futbol_Primera_Segunda_Femenina_Azul_2021", Me.ChkActPlantilla.Checked)

        Call WelrodorLio_Futbol_Preparar_Grafico("WelrodorLio_Plantilla_Futbol_Primera_Segunda_Division_Verde_2021", "WelrodorLio_Futbol_Primera_Segunda_Division_Verde_2021", Me.ChkActPlantilla.Checked)
        Call WelrodorLio_Futbol_Preparar_Grafico("WelrodorLio_Plantilla_Futbol_Primera_Segunda_Division_Azul_2021", "WelrodorLio_Futbol_Primera_Segunda_Division_Azul_2021", Me.ChkActPlantilla.Checked)

        Call WelrodorLio_Futbol_Preparar_Grafico_Sencillo(1, "WelrodorLio_Plantilla_Futbol_Primera_Division_Verde_2021", "WelrodorLio_Futbol_Primera_Division_Verde_2021", Me.ChkActPlantilla.Checked)
        Call WelrodorLio_Futbol_Preparar_Grafico_Sencillo(2, "WelrodorLio_Plantilla_Futbol_Segunda_Division_Verde_2021", "WelrodorLio_Futbol_Segunda_Division_Verde_2021", Me.ChkActPlantilla.Checked)

        Call WelrodorLio_Futbol_Preparar_Grafico_Sencillo(1, "WelrodorLio_Plantilla_Futbol_Primera_Division_Azul_2021", "WelrodorLio_Futbol_Primera_Division_Azul_2021", Me.ChkActPlantilla.Checked)
        Call WelrodorLio_Futbol_Preparar_Grafico_Sencillo(2, "WelrodorLio_Plantilla_Futbol_Segunda_Division_Azul_2021", "WelrodorLio_Futbol_Segunda_Division_Azul_2021", Me.ChkActPlantilla.Checked)

        Call WelrodorLio_Futbol_Preparar_Grafico_Sencillo(3, "WelrodorLio_Plantilla_Futbol_Liga_Femenina_Verde_2021", "WelrodorLio_Futbol_Liga_Femenina_Verde_2021", Me.ChkActPlantilla.Checked)
        Call WelrodorLio_Futbol_Preparar_Grafico_Sencillo(3, "WelrodorLio_Plantilla_Futbol_Liga_Femenina_Azul_2021", "WelrodorLio_Futbol_Liga_Femenina_Azul_2021", Me.ChkActPlantilla.Checked)

        Me.Cursor = Cursors.Default
        ' The message names only the file held in sFicheroFin after the last of the eight runs.
        MsgBox("GRÁFICO GENERADO" & Chr(13) & Chr(13) & sFicheroFin & ".ai", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Produces the two-competition graphic. If WelrodorLio_Preparar_Ficheros reports failure,
    ''' nothing is opened or saved. Otherwise the fill step opens sFicheroDes in a new Illustrator
    ''' reference, the result is saved to both sFicheroDes and sFicheroFin with ".ai", and then the
    ''' active document is closed.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Dim bOk As Object

        bOk = WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        If bOk = False Then
            Exit Sub
        End If

        Call WelrodorLio_Futbol_Rellenar_Grafico()

        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        ' Closing must come after both saves, because the saves act on the open document.
        appRef.ActiveDocument.Close()

        ' Both references are cleared; the next fill creates a fresh Illustrator.Application
        ' object instead of reusing this one.
        documentRef = Nothing
        appRef = Nothing

    End Sub

    ''' <summary>
    ''' Works the same way as WelrodorLio_Futbol_Preparar_Grafico, but fills the template with all
    ''' three competitions.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_TresCompes(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Dim bOk As Object

        bOk = WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        If bOk = False Then
            Exit Sub
        End If

        Call WelrodorLio_Futbol_Rellenar_Grafico_Tres_Compes()

        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

    End Sub

    ''' <summary>
    ''' Fills competitions 1 and 2 in the open template. For each one it places the date and time
    ''' items relative to the team items, writes the results, maps the nine grid columns to the
    ''' CLFn_ items with the same suffix, and writes the round header.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico()

        appRef = CType(CreateObject("Illustrator.Application"), Illustrator.Application)
        documentRef = appRef.Open(sFicheroDes)

        Call Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
        Call Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")
        Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES1, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
        Call WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(Me.txt_Jor1.Text), "CAB_JORNADA_1")

        ' Template rows past the data lose their backgrounds, e.g. 18 teams removes backgrounds 19
        ' to 20. With an empty grid this step is skipped, but the height adjustment below still
        ' runs, with a count of 0.
        If dgvCLF1.RowCount > 0 And dgvCLF1.RowCount < 20 Then
            Call PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
        End If
        If dgvCLF1.RowCount < 20 Then
            Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", dgvCLF1.RowCount, 1, 6)
        End If

        Call Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_FEC")
        Call Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_HOR")
        Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES2, 2, "RES2_TOPE_SUP", "RES2_TOPE_INF")
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})
        Call WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(Me.txt_Jor2.Text), "CAB_JORNADA_2")

        ' The second table has 22 template rows, so 20 teams removes backgrounds 21 to 22.
        If dgvCLF2.RowCount > 0 And dgvCLF2.RowCount < 22 Then
            Call PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 22)
        End If
        If dgvCLF2.RowCount < 22 Then
            Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", dgvCLF2.RowCount, 1, 6)
        End If

    End Sub

    Private Sub btn_Com1_Click(sender As Object, e As EventArgs) Handles btn_Com1.Click
        Call WelrodorLio_Cargar_Competicion(Me.txt_Com1.Text, 1, Me.dgvCLF1, Me.dgvRES1, Me.txt_JorCLF1, Me.txt_FasCLF1, Me.txt_Jor1, Me.txt_ComDescri1)
    End Sub

    Private Sub btn_Com2_Click(sender As Object, e As EventArgs) Handles btn_Com2.Click
        Call WelrodorLio_Cargar_Competicion(Me.txt_Com2.Text, 2, Me.dgvCLF2, Me.dgvRES2, Me.txt_JorCLF2, Me.txt_FasCLF2, Me.txt_Jor2, Me.txt_ComDescri2)
    End Sub


    ''' <summary>
    ''' Loads one competition into its grids and text boxes. Both grids and the round box are
    ''' cleared first, so ID 0 leaves the slot empty and makes it easy to spot in the graphic check.
    ''' </summary>
    Public Sub WelrodorLio_Cargar_Competicion(ByVal iCom As Integer, ByVal indF1 As Short, ByVal dgvCLF As DataGridView, ByVal dgvRES As DataGridView, ByVal txt_JorCLF As TextBox, ByVal txt_FasCLF As TextBox, ByVal txt_JorCAL As TextBox, ByVal txt_ComDES As TextBox)

        dgvCLF.DataSource = Nothing
        dgvRES.DataSource = Nothing

        txt_JorCAL.Text = ""

        If iCom = 0 Then
            Exit Sub
        End If

        ' The calendar download receives the slot index indF1, while the standings download always
        ' receives 1.
        Call WelrodorLio_Descargar_Datos_Calendario(iCom, Me.txt_idSeasonElvitra.Text, indF1, Me.lstLog)
        Call WelrodorLio_Descargar_Datos_Clasificacion(iCom, Me.txt_idSeasonElvitra.Text, 1, Me.lstLog)

        Select Case iCom

            ' Three known IDs get fixed descriptions. Any other ID takes its name from the first
            ' entry of lista_Xml_F3, so that list must hold at least one entry by this point.
            Case 23
                txt_ComDES.Text = "Liga Santander"

            Case 102
                txt_ComDES.Text = "Liga 1|2|3"

            Case 903
                txt_ComDES.Text = "Liga Iberdrola"
            Case Else
                txt_ComDES.Text = lista_Xml_F3(0).nbCompe

        End Select

        ' Standings are shown before the round is chosen, because the fallback below reads the
        ' round from txt_JorCLF, which this call fills.
        Call WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, False)
        ' Calendario_Comprobar_Jornada_Lista returns the round to display for this slot. A
        ' positive value is used as given, e.g. 12 shows results for round 12.
        Dim JORNADA As Short = Calendario_Comprobar_Jornada_Lista(indF1)

        txt_JorCAL.BackColor = Color.White

        If JORNADA > 0 Then
            txt_JorCAL.Text = Trim(JORNADA)
        Else
            ' When no round is found (0 or less), the standings round is shown instead and the box
            ' turns green-yellow to mark the fallback. The method returns before any results are
            ' filled, so the results grid stays empty.
            txt_JorCAL.Text = Trim(txt_JorCLF.Text)
            txt_JorCAL.BackColor = Color.GreenYellow
            Exit Sub
        End If

        Call Rellenar_Resultados(dgvRES, txt_JorCAL.Text, txt_FasCLF.Text, indF1)

        ' This uses the same header settings as the btn_Res buttons: 20 for competition 1 and 18 for the others.
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, False, If(indF1 = 1, 20, 18))

        ' Repaints the form so the new grid contents appear before the caller continues, for
        ' example before the next competition in a full load starts.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Reloads only the standings, for the fixed IDs 23, 102 and 903 rather than the IDs typed in
    ''' the boxes. Each read stores its result in the shared lista_Xml_F3, which the next line turns
    ''' into grid rows, so each read must be immediately followed by its fill.
    ''' </summary>
    Private Sub btn_CargarClf_Click(sender As Object, e As EventArgs) Handles btn_CargarClf.Click

        Me.Cursor = Cursors.WaitCursor

        idDeporteGarbeto = 1
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(23, Me.txt_idSeasonElvitra.Text), 1, 1)
        Call WelrodorLio_Rellenar_Datos_Clasificacion(Me.dgvCLF1, Me.txt_JorCLF1, Me.txt_FasCLF1, False)

        idDeporteGarbeto = 1
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(102, Me.txt_idSeasonElvitra.Text), 2, 1)
        Call WelrodorLio_Rellenar_Datos_Clasificacion(Me.dgvCLF2, Me.txt_JorCLF2, Me.txt_FasCLF2, False)

        idDeporteGarbeto = 101
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(903, Me.txt_idSeasonElvitra.Text), 3, 1)
        Call WelrodorLio_Rellenar_Datos_Clasificacion(Me.dgvCLF3, Me.txt_JorCLF3, Me.txt_FasCLF3, False)

        ' Restores the default idDeporteGarbeto after the third read changed it.
        idDeporteGarbeto = 1
        Me.Cursor = Cursors.Default

        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", MsgBoxStyle.Information, "")

        Me.btn_Generar_Grafico.Enabled = True

    End Sub

    ''' <summary>
    ''' Fills a template that holds one competition, chosen by indice 1 to 3. Any other value opens
    ''' the document but writes nothing into it. Competitions 1 and 2 use 20 and 22 template rows;
    ''' competition 3 uses 33 rows and writes its round to two text items.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Sencillo(ByVal indice As Short)

        appRef = CType(CreateObject("Illustrator.Application"), Illustrator.Application)
        documentRef = appRef.Open(sFicheroDes)

        Select Case indice

            Case 1

                Call Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
                Call Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")
                Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES1, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})

                If dgvCLF1.RowCount > 0 And dgvCLF1.RowCount < 20 Then
                    Call PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
                End If
                If dgvCLF1.RowCount < 20 Then
                    Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", dgvCLF1.RowCount, 1, 6)
                End If

                Call WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(Me.txt_Jor1.Text), "CAB_JORNADA")

            Case 2

                Call Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_FEC")
                Call Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_HOR")
                Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES2, 2, "RES2_TOPE_SUP", "RES2_TOPE_INF")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})

                If dgvCLF2.RowCount > 0 And dgvCLF2.RowCount < 22 Then
                    Call PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 22)
                End If
                If dgvCLF2.RowCount < 22 Then
                    Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", dgvCLF2.RowCount, 1, 6)
                End If
                Call WelrodorLio_Rellenar_Grafico_Textos("J" & Trim(Me.txt_Jor2.Text), "CAB_JORNADA")

            Case 3

                Call Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_FEC")
                Call Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_HOR")
                Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES3, 3, "RES3_TOPE_SUP", "RES3_TOPE_INF")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF3, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF3_PTO", "CLF3_EQU", "CLF3_PUN", "CLF3_PJ", "CLF3_PG", "CLF3_PE", "CLF3_PP", "CLF3_GF", "CLF3_GC"})
                ' The LIGA3_JOR text uses the round box untrimmed, while CAB_JORNADA gets the
                ' trimmed value prefixed with "JORNADA ".
                Call WelrodorLio_Rellenar_Grafico_Textos("J" & Me.txt_Jor3.Text, "LIGA3_JOR")

                If dgvCLF3.RowCount > 0 And dgvCLF3.RowCount < 33 Then
                    Call PrivoTor_Quitar_Fondos("CLF3_FONDO", dgvCLF3.RowCount + 1, 33)
                End If
                If dgvCLF3.RowCount < 33 Then
                    Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF3_EQU", "CLF3_VERTICAL", dgvCLF3.RowCount, 1, 6)
                End If
                Call WelrodorLio_Rellenar_Grafico_Textos("JORNADA " & Trim(Me.txt_Jor3.Text), "CAB_JORNADA")

        End Select

    End Sub

    ''' <summary>
    ''' Runs the same prepare, fill, double save, close and release sequence as the other two
    ''' variants, passing indice through to choose the competition.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Sencillo(ByVal indice As Short, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Dim bOk As Object

        bOk = WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        If bOk = False Then
            Exit Sub
        End If

        Call WelrodorLio_Futbol_Rellenar_Grafico_Sencillo(indice)

        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

    End Sub

    ''' <summary>
    ''' Looks up the latest round with standings for the active competition matching sComUnico
    ''' (idEstado = 0) and writes the round and the internal competition ID into the boxes.
    ''' </summary>
    Public Sub WelrodorLio_Get_DatosCompe_Con_idUnico(ByVal dgv As DataGridView, ByVal txtCom As TextBox, ByVal txtJorCLF As TextBox, ByVal txtJor As TextBox, ByVal sComUnico As String)

        Dim SqlTmp As String

        SqlTmp = "SELECT MAX(Jornada) as Jornada, CLF.idCompe as idCompe"
        SqlTmp = SqlTmp & " FROM Clasificacion CLF"
        SqlTmp = SqlTmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
        ' ODBC binds "?" placeholders by position, so the name given to the parameter below is not
        ' used for matching.
        SqlTmp = SqlTmp & " WHERE COM.idCompeUnico = ?"
        SqlTmp = SqlTmp & "   AND COM.idEstado = 0"

        Dim DtCLF As New DataTable

        Try
            Dim AdaptadorMysql As New Odbc.OdbcDataAdapter(SqlTmp, odbcMysql)
            AdaptadorMysql.SelectCommand.Parameters.AddWithValue("@idCompeUnico", sComUnico)
            AdaptadorMysql.Fill(DtCLF)
            AdaptadorMysql.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & SqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If DtCLF.Rows.Count > 0 Then

            If Not IsDBNull(DtCLF.Rows(0).Item("Jornada")) Then
                txtJor.Text = Trim(DtCLF.Rows(0).Item("Jornada"))
                txtCom.Text = Trim(DtCLF.Rows(0).Item("idCompe"))
                txtJorCLF.Text = Trim(DtCLF.Rows(0).Item("Jornada"))
            Else
                txtJor.Text = "-1"
                txtCom.Text = "-1"
                txtJorCLF.Text = "-"
            End If

        End If

        DtCLF = Nothing

    End Sub

    Private Sub btn_Res3_Click(sender As Object, e As EventArgs) Handles btn_Res3.Click

        Call Rellenar_Resultados(Me.dgvRES3, Me.txt_Jor3.Text, Me.txt_FasCLF3.Text, 3)

        ' Uses the same header width of 18 as the second competition; only competition 1 uses 20.
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(Me.dgvRES3, False, 18)

    End Sub

    ''' <summary>
    ''' Fills all three competitions in one template, in the same way as
    ''' WelrodorLio_Futbol_Rellenar_Grafico, and writes each round header unmodified after a "J"
    ''' prefix.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Tres_Compes()

        appRef = CType(CreateObject("Illustrator.Application"), Illustrator.Application)
        documentRef = appRef.Open(sFicheroDes)

        Call Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
        Call Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")
        Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES1, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
        Call WelrodorLio_Rellenar_Grafico_Textos("J" & Me.txt_Jor1.Text, "CAB_JORNADA_1")

        If dgvCLF1.RowCount > 0 And dgvCLF1.RowCount < 20 Then
            Call PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
        End If
        If dgvCLF1.RowCount < 20 Then
            Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", dgvCLF1.RowCount, 1, 6)
        End If

        Call Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_FEC")
        Call Colocar_Datos_Coordenadas("RES2_EQUL", "RES2_HOR")
        Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES2, 2, "RES2_TOPE_SUP", "RES2_TOPE_INF")
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})
        Call WelrodorLio_Rellenar_Grafico_Textos("J" & Me.txt_Jor2.Text, "CAB_JORNADA_2")

        If dgvCLF2.RowCount > 0 And dgvCLF2.RowCount < 22 Then
            Call PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 22)
        End If
        If dgvCLF2.RowCount < 22 Then
            Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", dgvCLF2.RowCount, 1, 6)
        End If

        Call Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_FEC")
        Call Colocar_Datos_Coordenadas("RES3_EQUL", "RES3_HOR")
        Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES3, 3, "RES3_TOPE_SUP", "RES3_TOPE_INF")
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF3, 0, 99, True, "", "", New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, New String() {"CLF3_PTO", "CLF3_EQU", "CLF3_PUN", "CLF3_PJ", "CLF3_PG", "CLF3_PE", "CLF3_PP", "CLF3_GF", "CLF3_GC"})
        Call WelrodorLio_Rellenar_Grafico_Textos("J" & Me.txt_Jor3.Text, "CAB_JORNADA_3")

        ' For the third table, backgrounds are removed only when there are fewer than 16 teams,
        ' and then from RowCount+1 up to 20; e.g. 14 teams removes backgrounds 15 to 20.
        If dgvCLF3.RowCount > 0 And dgvCLF3.RowCount < 16 Then
            Call PrivoTor_Quitar_Fondos("CLF3_FONDO", dgvCLF3.RowCount + 1, 20)
        End If
        If dgvCLF3.RowCount < 16 Then
            Call WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF3_EQU", "CLF3_VERTICAL", dgvCLF3.RowCount, 1, 6)
        End If

    End Sub


    Private Sub ChkActPlantilla_CheckedChanged(sender As Object, e As EventArgs) Handles ChkActPlantilla.CheckedChanged

    End Sub


End Class

' Drives the button actions of a full-page football statistics form: it fills result and
' next-fixture grids, sizes grids and their group boxes to fit their rows, builds a team-by-team
' results table, and produces chart files from templates. Grids are filled first, then
' Reorganizar_Controles and its helpers recompute heights so each group box stacks under the one
' above. Player match statistics come from one downloaded file per finished match listed in
' dgvRES1, so that grid must be filled before WelrodorLio_Descargar_Partidos_Jornada runs. Jornada
' extremes are read from the PartidosFutbol table over the shared odbcMysql connection and written
' into entries of a caller's list.
Imports QUABEFEN
Imports System.Data.Odbc
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Public Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs two grouped queries that sum sCampo per jornada for one competition and season, leaving
    ''' out jornada iJor, and copies the highest total into MAX_TOTAL/MAX_JOR and the lowest into
    ''' MIN_TOTAL/MIN_JOR of every list entry whose idAccion equals iAccion. Entries are changed in
    ''' place. Example: totals 30, 45 and 28 for jornadas 1, 2 and 3 with iJor = 3 give MAX 45 at
    ''' jornada 2 and MIN 30 at jornada 1.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cifras_Jornada_Detalle(ByVal iCom As Integer, ByVal iTem As Integer, ByVal iJor As Int16, ByVal sCampo As String, ByVal iAccion As Int16, ByRef lista As List(Of lista_datos_Cifras))
        '----------------------------------------------------------------------
        'ELEGIR EL MÁXIMO --> iAccion = 1
        'ELEGIR EL MÍNIMO --> iAccion = 0
        '----------------------------------------------------------------------
        Dim sqltmp As String = "SELECT Jornada, SUM(" & sCampo & ") as Total"
        sqltmp = sqltmp & " FROM PartidosFutbol"
        sqltmp = sqltmp & " WHERE idCompeElvitra  = " & Trim(iCom)
        sqltmp = sqltmp & "   AND idSeasonElvitra = " & Trim(iTem)
        sqltmp = sqltmp & "   AND Jornada <> " & Trim(iJor)
        sqltmp = sqltmp & " GROUP BY Jornada"
        ' Column 2 is Total; descending order with LIMIT 1 keeps only the jornada with the largest
        ' sum, and on ties the database picks which one comes back.
        sqltmp = sqltmp & " ORDER BY 2 DESC"
        sqltmp = sqltmp & " LIMIT 1"
        Dim dt As New DataTable
        Dim query As Object
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            ' On a failed query the method shows the SQL and returns at once, so neither the MAX
            ' nor the MIN fields are written.
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' With no rows, for example when iJor is the only jornada stored, the list entries keep
        ' their previous values.
        If dt.Rows.Count > 0 Then
            ' The entries carry their action in idAccion (WelrodorLio_Sacar_Cifras_Jornada sets it), as the 2024 page reads it.
            query = From reslist In lista _
                Where reslist.idAccion = iAccion _
                Select reslist

            ' Late binding through Object sets the properties on the list entries themselves.
            For Each it As Object In query
                it.MAX_TOTAL = dt.Rows(0).Item("Total")
                it.MAX_JOR = dt.Rows(0).Item("Jornada")
            Next
        End If
        dt = Nothing
        sqltmp = "SELECT Jornada, SUM(" & sCampo & ") as Total"
        sqltmp = sqltmp & " FROM PartidosFutbol"
        sqltmp = sqltmp & " WHERE idCompeElvitra  = " & Trim(iCom)
        sqltmp = sqltmp & "   AND idSeasonElvitra = " & Trim(iTem)
        sqltmp = sqltmp & "   AND Jornada <> " & Trim(iJor)
        sqltmp = sqltmp & " GROUP BY Jornada"
        ' Ascending order with LIMIT 1 picks the lowest jornada total.
        sqltmp = sqltmp & " ORDER BY 2"
        sqltmp = sqltmp & " LIMIT 1"
        dt = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dt.Rows.Count > 0 Then
            query = From reslist In lista _
                Where reslist.idAccion = iAccion _
                Select reslist

            For Each it As Object In query
                it.MIN_TOTAL = dt.Rows(0).Item("Total")
                it.MIN_JOR = dt.Rows(0).Item("Jornada")
            Next
        End If
        dt = Nothing
    End Sub

    '-------------------------------------------------------------------------------------------------------'
    '-------------------------------------------------------------------------------------------------------'
    '----------------------------  2B ESTADTICAS DE EQUIPOS PROTAGONISTAS ----------------------------------'
    Public Sub Reorganizar_Controles()

        '----------------- LIGA BK-----------------------'
        Reorganizar_Controles_2(dgvCLF2, dgvRES2, dgvPRO2)


        ' The RES group box ends 10 pixels below its grid.
        GroupBoxRES2.Height = dgvRES2.Top + dgvRES2.Height + 10

        GroupBoxPRO2.Height = dgvPRO2.Top + dgvPRO2.Height + 10

        ' The PRO box is placed right under the RES box, so this must follow the RES resize or it
        ' would use the old height.
        GroupBoxPRO2.Top = GroupBoxRES2.Top + GroupBoxRES2.Height

        ' The outer box reaches 10 pixels past the PRO box bottom, which is why it is set last.
        GroupBoxCLF2.Height = GroupBoxPRO2.Top + GroupBoxPRO2.Height + 10

        '----------------- MEJORES Y PEORES-----------------------'
        Reorganizar_Controles_2b(GroupBoxRES2b1, dgvCLF2B1, dgvRES2B1)
        Reorganizar_Controles_2b(GroupBoxRES2b2, dgvCLF2B2, dgvRES2B2)

        ' Only GroupBoxRES2b1 decides the outer 2B height; the second box is resized but does not
        ' change it.
        GroupBoxCLF2B.Height = GroupBoxRES2b1.Top + GroupBoxRES2b1.Height + 30

    End Sub
    '----------------- LIGA BK-----------------------'
    Public Sub Reorganizar_Controles_2(ByVal dgvCLF As DataGridView, ByVal dgvRES As DataGridView, ByVal dgvPRO As DataGridView)
        Dim iExtra As Int16 = 20
        ' Assumes at least one row, since it reads row 0's height. Example: header 25, 10 rows of
        ' 22 and extra 20 give 265.
        dgvCLF.Height = dgvCLF.ColumnHeadersHeight + (dgvCLF.RowCount() * dgvCLF.Rows(0).Height) + iExtra

        If dgvRES.RowCount > 0 Then
            dgvRES.Height = dgvRES.ColumnHeadersHeight + (dgvRES.RowCount() * dgvRES.Rows(0).Height)
        Else
            ' An empty results grid keeps a fixed 165 pixels under its header.
            dgvRES.Height = dgvRES.ColumnHeadersHeight + 165
        End If

        ' An empty next-fixture grid keeps whatever height it already had.
        If dgvPRO.RowCount > 0 Then
            dgvPRO.Height = dgvPRO.ColumnHeadersHeight + (dgvPRO.RowCount() * dgvPRO.Rows(0).Height)
        End If

    End Sub

    '----------------- MEJORES/PEORES RESULTADOS-----------------------'
    Public Sub Reorganizar_Controles_2b(ByVal groupBox As GroupBox, ByVal dgvCLF As DataGridView, ByVal dgvRES As DataGridView)
        Dim iExtra As Int16 = 20
        dgvCLF.Height = dgvCLF.ColumnHeadersHeight + (dgvCLF.RowCount() * dgvCLF.Rows(0).Height) + iExtra

        ' The group box starts exactly at the bottom edge of the resized classification grid.
        groupBox.Top = dgvCLF.Top + dgvCLF.Height

        If dgvRES.RowCount > 0 Then
            dgvRES.Height = dgvRES.ColumnHeadersHeight + (dgvRES.RowCount() * dgvRES.Rows(0).Height) + iExtra
        Else
            ' An empty grid still gets header plus 170 pixels.
            dgvRES.Height = dgvRES.ColumnHeadersHeight + 150 + iExtra
        End If

        ' The group box is always 30 pixels taller than its results grid.
        groupBox.Height = dgvRES.Height + 30

    End Sub

    Private Sub btn_Res1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res1.Click

        ' The wait cursor covers the grid fill and every per-match download, and is restored
        ' afterwards.
        Me.Cursor = Cursors.WaitCursor

        Rellenar_Resultados(dgvRES1, txt_Jor1.Text, txt_FasCLF1.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvRES1, False)

        ' The season text is converted to Integer on the call; text that is not numeric raises an
        ' exception here.
        WelrodorLio_Descargar_Partidos_Jornada(23, txt_idSeasonElvitra.Text)

        Dim query = From reslist In lista_Jugadores_F15 _
                   Select reslist
        Dim it1 As lista_datos_F15


        For Each it1 In query

        Next


        Me.Cursor = Cursors.Default


    End Sub
    Private Sub btn_Prox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Prox1.Click
        Rellenar_Resultados(dgvPRO1, txt_ProxJor1.Text, txt_FasCLF1.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvPRO1, False)
    End Sub
    Private Sub btn_Res2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res2.Click
        Rellenar_Resultados(dgvRES2, txt_Jor2.Text, txt_FasCLF2.Text, 2)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvRES2, False)
    End Sub
    Private Sub btn_Prox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Prox2.Click
        Rellenar_Resultados(dgvPRO2, txt_ProxJor2.Text, txt_FasCLF2.Text, 2)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvPRO2, False)
        ' Only this button re-lays out the block and repaints the form after filling.
        Reorganizar_Controles()
        Me.Refresh()
    End Sub
    Private Sub btn_Res2B1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res2B1.Click
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B1, txt_Com2b1.Text, txt_JorCLF2b1.Text, txt_Jor2B1, 79, False, chkFecha1.Checked)
        ' Only with the date option checked is the jornada box cleared and the block re-laid out;
        ' the box itself, not its text, is passed so the called method can use the control.
        If chkFecha1.Checked = True Then
            txt_Jor2B1.Text = ""
            Reorganizar_Controles_2b(Me.GroupBoxRES2b1, dgvCLF2B1, dgvRES2B1)
        End If
    End Sub
    Private Sub btn_Res2B2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res2B2.Click
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B2, txt_Com2b2.Text, txt_JorCLF2b2.Text, txt_Jor2B2, 80, False, chkFecha2.Checked)
        If chkFecha2.Checked = True Then
            txt_Jor2B2.Text = ""
            Reorganizar_Controles_2b(Me.GroupBoxRES2b2, dgvCLF2B2, dgvRES2B2)
        End If
    End Sub
    Private Sub btn_Res2B3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res2B3.Click
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B3, txt_Com2b3.Text, txt_JorCLF2b3.Text, txt_Jor2B3, 81, False, chkFecha3.Checked)
        If chkFecha3.Checked = True Then
            txt_Jor2B3.Text = ""
            Reorganizar_Controles_2b(Me.GroupBoxRES2b3, dgvCLF2B3, dgvRES2B3)
        End If
    End Sub
    Private Sub btn_Res2B4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res2B4.Click
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B4, txt_Com2b4.Text, txt_JorCLF2b4.Text, txt_Jor2B4, 82, False, chkFecha4.Checked)
        If chkFecha4.Checked = True Then
            txt_Jor2B4.Text = ""
            Reorganizar_Controles_2b(Me.GroupBoxRES2b4, dgvCLF2B4, dgvRES2B4)
        End If
    End Sub
    Private Sub btn_Res2B5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res2B5.Click
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B5, txt_Com2b5.Text, txt_JorCLF2b5.Text, txt_Jor2B5, 2171, False, chkFecha5.Checked)
        If chkFecha5.Checked = True Then
            txt_Jor2B5.Text = ""
            Reorganizar_Controles_2b(Me.GroupBoxRES2b5, dgvCLF2B5, dgvRES2B5)
        End If
    End Sub

    Public Sub WelrodorLio_Descargar_Partidos_Jornada(ByVal iCom As Integer, ByVal iTem As Integer)
        ' A fresh player list is started so data read for an earlier jornada does not remain.
        lista_jugadores_F9 = New List(Of lista_datos_F9_Stat)

        Dim rutacompleta As String
        For f As Int16 = 0 To dgvRES1.RowCount - 1
            ' Only matches whose ESTADO is exactly "FullTime" have their file downloaded and read;
            ' other rows are skipped.
            If dgvRES1.Item("ESTADO", f).Value = "FullTime" Then
                rutacompleta = Modulos_Omo.OMO_Descargar_Fichero(lstLog, "F9", iCom, iTem, dgvRES1.Item("idPartido", f).Value, 0, True)
                Modulos_Xml_Futbol.Leer_Xml_F9(iCom, iTem, dgvRES1.Item("idPartido", f).Value, rutacompleta)
            End If
        Next

        If dgvEST_REM_JUG_JOR.RowCount > 0 Then
            ' A bound grid does not allow clearing its rows directly, so the data source is
            ' detached first.
            dgvEST_REM_JUG_JOR.DataSource = Nothing
            dgvEST_REM_JUG_JOR.Rows.Clear()
        End If

        ' The three ranking grids differ in the second argument and the field name passed, and
        ' each gets its headers formatted after binding.
        dgvEST_REM_JUG_JOR.DataSource = WelrodorLio_Rellenar_Ranking_Jornada(2, 2, "Remates", 6)
        Modulos_WelrodorLio_2015_Datagrid.WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_JUG_JOR, 2, 15)

        dgvEST_FAL_JUG_JOR.DataSource = WelrodorLio_Rellenar_Ranking_Jornada(2, 3, "Faltas", 6)
        Modulos_WelrodorLio_2015_Datagrid.WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_FAL_JUG_JOR, 2, 15)


        dgvEST_PAR_JUG_JOR.DataSource = WelrodorLio_Rellenar_Ranking_Jornada(2, 4, "Faltas", 6)
        Modulos_WelrodorLio_2015_Datagrid.WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_JUG_JOR, 2, 15)

    End Sub
    Public Sub WelrodorLio_Rellenar_Cuadro(ByVal indF1 As Int16)
        '-----------------------------------------------------------------------------------------------
        'indF1: INDICE DE LA JORNADA QUE SE VA A UTILIZAR
        '       CLASIFICADOS SERÁ SIEMPRE INDF1 = 0
        '-----------------------------------------------------------------------------------------------
        Dim iCol As Int16 = 0
        Dim iNumEquipos As Int16 = 0
        Dim iLoc As Integer
        Dim iVis As Integer
        ' Distinct (team, id) pairs sorted by name; each team becomes one row and one column in
        ' the same order, so a team meets itself on the diagonal.
        Dim query = From reslist In lista_Xml_F1(indF1) _
                   Select reslist.EQUL, reslist.idLoc Order By EQUL Distinct

        Sacar_Cabeceras_Datagrid_CUADRO(dgvCUADRO)

        dgvCUADRO.Rows.Clear()
        For Each it In query
            iNumEquipos = iNumEquipos + 1
            ' Columns 0 and 1 hold the number and name, so team n labels column n + 1; the third
            ' team gives column 4 the header "(03)".
            dgvCUADRO.Columns(iNumEquipos + 1).HeaderText = "(" & VB.Format(iNumEquipos, "00") & ")"

            iLoc = it.idLoc
            dgvCUADRO.Rows.Add()

            dgvCUADRO.Item(0, dgvCUADRO.RowCount - 1).Value = "(" & VB.Format(iNumEquipos, "00") & ") "
            dgvCUADRO.Item(1, dgvCUADRO.RowCount - 1).Value = it.EQUL
            iCol = 1

            ' The inner loop walks the same ordered query, so column order matches row order.
            For Each it2 In query
                iVis = it2.idLoc

                iCol = iCol + 1
                ' The row team is matched as home (idLoc) and the column team as visitor (idVis)
                ' in lista_Xml_F1(1).
                Dim rclf As Object = From reslist3 In lista_Xml_F1(1) _
                    Select reslist3 _
                    Where reslist3.idLoc = iLoc And reslist3.idVis = iVis

                For Each it3 As Object In rclf
                    ' A "-" on both sides is shown as a blank cell.
                    If Trim(it3.RESL) = "-" And Trim(it3.RESV) = "-" Then
                        dgvCUADRO.Item(iCol, dgvCUADRO.RowCount - 1).Value = " "
                    Else
                        dgvCUADRO.Item(iCol, dgvCUADRO.RowCount - 1).Value = Trim(it3.RESL) & "-" & Trim(it3.RESV)
                    End If
                Next
            Next
        Next
        For f As Int16 = 0 To dgvCUADRO.RowCount - 1
            dgvCUADRO.Rows(f).Height = 15
            ' Row f's own team sits in column f + 2, so row 0 greys column 2 and row 1 greys
            ' column 3.
            dgvCUADRO(f + 2, f).Style.BackColor = Color.Gray
        Next
        dgvCUADRO.ClearSelection()
    End Sub
    '-------------------------------------------------------------------------------------------------------'
    '-------------------------- BLOQUE DE QUINIELAS ----------------------------------------'
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgvQUI, txt_ComQui.Text, txt_JorQui.Text)

    End Sub
    '-------------------------------------------------------------------------------------------------------'
    '------------------------------- MODELOS DE GENERACIÓN DE GRÁFICOS ----------------------------------'
    Private Sub btn_Generar_Modelo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Modelo1.Click
        ' The three models are produced one after another, each with its own template and output
        ' name, all using the same template option.
        WelrodorLio_Futbol_Preparar_Grafico(1, "WelrodorLio_Plantilla_Futbol_Pagina_Completa_Modelo_10_Verde_LF_2021", "WelrodorLio_Futbol_Pagina_Completa_Modelo_10_Verde_LF_2021", ChkActPlantilla.Checked)
        WelrodorLio_Futbol_Preparar_Grafico(2, "WelrodorLio_Plantilla_Futbol_Pagina_Completa_Modelo_10_Verde_CH_2021", "WelrodorLio_Futbol_Pagina_Completa_Modelo_10_Verde_CH_2021", ChkActPlantilla.Checked)
        WelrodorLio_Futbol_Preparar_Grafico(3, "WelrodorLio_Plantilla_Futbol_Pagina_Completa_Modelo_10_Verde_LP_2021", "WelrodorLio_Futbol_Pagina_Completa_Modelo_10_Verde_LP_2021", ChkActPlantilla.Checked)
        ' The message shows the drive letter joined to the chart folder constant.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", vbInformation, "")
    End Sub
    Public Sub WelrodorLio_Futbol_Preparar_Grafico(ByVal iModelo As Short, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)
        Arrancar_Illustrator()
        ' If file preparation fails the method returns before anything is drawn and leaves the
        ' cursor unchanged.
        If WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) = False Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Filling needs the document opened during preparation, so it must come after the check.
        WelrodorLio_Futbol_Rellenar_Grafico(iModelo)

        ' The same drawing is saved twice: once under sFicheroDes and once under sFicheroFin with
        ' ".ai" added.
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", (sFicheroFin & ".ai"))

        ' Closing the active document and dropping both references lets the next model start with
        ' a new document.
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Generar_Modelo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Modelo2.Click

    End Sub
    Private Sub btn_Generar_Modelo3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Modelo3.Click

    End Sub
    ''' <summary>
    ''' Model 1 shows image 3, model 2 image 1 and model 3 image 2.
    ''' </summary>
    Private Sub btn_Generar_Modelo1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Modelo1.MouseHover
        Mostrar_Imagen(3)
    End Sub
    Private Sub btn_Generar_Modelo2_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Modelo2.MouseHover
        Mostrar_Imagen(1)
    End Sub
    Private Sub btn_Generar_Modelo3_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Modelo3.MouseHover
        Mostrar_Imagen(2)
    End Sub
    Public Sub Mostrar_Imagen(ByVal ind As Int16)

    End Sub

End Class

' Lets the user pick a cycling competition and stage, loads four classifications from the database
' over ODBC into grids, and then fills Illustrator templates from those grids. Loading the form
' fills cbCom. Choosing a competition fills cbEtapa and preselects the stage dated sFechaGrafico.
' Cargar runs the classification query once per grid. Generar then drives Illustrator through
' WelrodorLio_Motor_Preparar_Grafico, which reads the grids, lbl_Compe and txt_Etapa, so Cargar
' must run first. The Illustrator references appRef and documentRef are set in
' Rellenar_Grafico_Ciclismo and cleared again after each file is saved.
Imports System.IO.File
Imports System.Data.Odbc
Imports Illustrator


Public Class frmWelrodorLio2015_Ciclismo


    Private Sub frmWelrodorLio2015_Ciclismo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The form opens at the same screen position as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        WelrodorLio_Ciclismo_Sacar_Competiciones_Combo()

    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged

        ' Skips the event raised when the selection becomes -1, where SelectedItem is Nothing.
        If cbCom.SelectedIndex >= 0 Then
            lbl_Compe.Text = cbCom.SelectedItem.indice2
            ' The item's indice is the idCompe stored when the combo was filled, so the stage list
            ' is always reloaded for the chosen competition.
            WelrodorLio_Ciclismo_Sacar_Calendario(cbCom.SelectedItem.indice)
        End If

    End Sub

    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click

        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", vbOKOnly + vbExclamation, "")
            Exit Sub
        ElseIf cbEtapa.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA ETAPA", vbOKOnly + vbExclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Arguments are the prueba id, the number of top places, and how many extra Spanish riders
        ' to append. Prueba 1 gives the top 21 of the stage plus up to 5 Spanish riders placed
        ' below 21st.
        WelrodorLio_Ciclismo_Sacar_Clasificacion(dgvCLF_ETA, cbCom.SelectedItem.indice, cbEtapa.SelectedItem.indice, 1, 21, 5)

        ' Pruebas 102 and 103 show only the top 8, with no Spanish extras, and are filled by
        ' points rather than time.
        WelrodorLio_Ciclismo_Sacar_Clasificacion(dgvCLF_MON, cbCom.SelectedItem.indice, cbEtapa.SelectedItem.indice, 102, 8, 0)
        WelrodorLio_Ciclismo_Sacar_Clasificacion(dgvCLF_PUN, cbCom.SelectedItem.indice, cbEtapa.SelectedItem.indice, 103, 8, 0)

        ' Prueba 101 takes the top 21 plus up to 6 Spanish riders beyond them, and is formatted by
        ' time like the stage grid.
        WelrodorLio_Ciclismo_Sacar_Clasificacion(dgvCLF_GEN, cbCom.SelectedItem.indice, cbEtapa.SelectedItem.indice, 101, 21, 6)


        Me.Cursor = Cursors.Default

        MsgBox("DATOS CARGADOS", vbOKOnly + vbInformation, "")

    End Sub

    ''' <summary>
    ''' Rebuilds cbCom from the open competitions (idEstado 0, idTipoCompe 7) of sports 9 and 109. A
    ''' separator line is inserted between the two sports.
    ''' </summary>
    Sub WelrodorLio_Ciclismo_Sacar_Competiciones_Combo()

        Dim sqltmp As String
        Dim dtbQuery As DataTable
        Dim nRow As Integer

        Dim lIdDeporte As Int16 = 0

        cbCom.Items.Clear()

        lIdDeporte = 0

        sqltmp = "SELECT COM.idCompe as idCompe, COM.nbCompe as nbCompe,  IFNULL(UID.nbCompe, '') as nbCompeUnico, COM.idEstado as idEstado, COM.idDeporte as idDeporte"
        sqltmp = sqltmp & " FROM Competiciones COM"
        sqltmp = sqltmp & " LEFT OUTER JOIN  CompeticionesUID   UID  ON UID.idCompeUnico  = COM.idCompeUnico"

        ' Trim here only turns the numbers into text for the SQL string.
        sqltmp = sqltmp & " WHERE COM.idDeporte IN (" & Trim(9) & "," & Trim(109) & ")"

        If Nivel_Usuario >= 99 Then
            sqltmp = sqltmp & " AND COM.idEstado = 0"
            sqltmp = sqltmp & " AND COM.idTipoCompe = 7"
        Else
            sqltmp = sqltmp & " AND COM.idEstado = 0"
            sqltmp = sqltmp & " AND COM.idTipoCompe = 7"
        End If

        ' Ordering by idDeporte first keeps each sport's rows contiguous, which the separator
        ' logic below relies on.
        sqltmp = sqltmp & " ORDER BY COM.idDeporte, COM.nbCompe"

        dtbQuery = New DataTable
        Try
            Dim odbcAdapter1 = New OdbcDataAdapter(sqltmp, odbcMysql)
            odbcAdapter1.Fill(dtbQuery)
            odbcAdapter1.Dispose()

        Catch ex As Exception
            ' On a query error the combo is left empty, because it was cleared above.
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For nRow = 0 To dtbQuery.Rows.Count - 1

            '-- Primero añadimos una entrada de guiones para separar los deportes
            If lIdDeporte <> dtbQuery.Rows(nRow)("idDeporte") Then
                ' lIdDeporte starts at 0, so no separator goes before the first group. With rows
                ' of sport 9, 9, 109, a single separator lands between the second and third
                ' entries.
                If lIdDeporte <> 0 Then
                    cbCom.Items.Add(New addLista("--------------------------------------", -1, 0))
                End If
            End If

            ' Each entry keeps the display name, idCompe and nbCompeUnico. A missing unique name
            ' arrives as '' through IFNULL rather than as NULL.
            cbCom.Items.Add(New addListaIntChar(dtbQuery.Rows(nRow)("nbCompe"), dtbQuery.Rows(nRow)("idCompe"), dtbQuery.Rows(nRow)("nbCompeUnico")))

            lIdDeporte = dtbQuery.Rows(nRow)("idDeporte")
        Next
        dtbQuery = Nothing

    End Sub


    ''' <summary>
    ''' Fills cbEtapa with every Calendario row of competition iCom in Jornada order. It then
    ''' selects the stage whose Fecha equals sFechaGrafico, which fires
    ''' cbEtapa_SelectedIndexChanged.
    ''' </summary>
    Sub WelrodorLio_Ciclismo_Sacar_Calendario(ByVal iCom As Integer)

        Dim sqltmp As String
        Dim dtbQuery As DataTable
        Dim nRow As Integer
        Dim iJor As Int16
        Dim cDescr As String

        cbEtapa.Items.Clear()

        sqltmp = "SELECT * FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
        sqltmp = sqltmp & " ORDER BY Jornada"

        dtbQuery = New DataTable
        Try
            Dim odbcAdapter1 = New OdbcDataAdapter(sqltmp, odbcMysql)
            odbcAdapter1.Fill(dtbQuery)
            odbcAdapter1.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        For nRow = 0 To dtbQuery.Rows.Count - 1
            ' The label is the stage number padded to two digits, then " - " and the date
            ' converted by Formatear_Fechas. Jornada 5 therefore starts with "05 - ".
            cDescr = String.Format("{0:00}", dtbQuery.Rows(nRow)("Jornada")) & " - " & Formatear_Fechas(dtbQuery.Rows(nRow)("Fecha"), "AMD", "D-M-A")
            cbEtapa.Items.Add(New addListaIntChar(cDescr, dtbQuery.Rows(nRow)("Jornada"), dtbQuery.Rows(nRow)("nbLoc")))
            ' When several rows share the date, the last one wins. When none match, iJor stays 0
            ' and only a stage numbered 0 could be selected.
            If dtbQuery.Rows(nRow)("Fecha") = sFechaGrafico Then
                iJor = dtbQuery.Rows(nRow)("Jornada")
            End If

        Next
        dtbQuery = Nothing

        ' Matches on indice, the Jornada, and stops at the first hit. If nothing matches, cbEtapa
        ' stays unselected and Cargar will refuse to run.
        For nRow = 0 To cbEtapa.Items.Count - 1
            If cbEtapa.Items(nRow).indice = iJor Then
                cbEtapa.SelectedIndex = nRow
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Binds one classification to dgv: the top iNroCLF places of prueba iPruUnico for the stage.
    ''' When iNroESP &gt; 0, up to iNroESP riders with JUG.Pais 'ESP' placed after them are
    ''' appended. The grid is then sized, and time-based pruebas get their Marca rewritten as a
    ''' leader time or gap.
    ''' </summary>
    Sub WelrodorLio_Ciclismo_Sacar_Clasificacion(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iJor As Int16 _
                                            , ByVal iPruUnico As Int16, ByVal iNroCLF As Int16, ByVal iNroESP As Int16)

        Dim sqlTmp As String
        Dim dsDatos As New DataSet
        Dim nRow As Int16

        sqlTmp = ""
        ' Each SELECT is wrapped in parentheses so that MySQL applies ORDER BY and LIMIT per
        ' branch of the UNION ALL rather than to the combined result.
        sqlTmp = sqlTmp & "("
        sqlTmp = sqlTmp & " SELECT Puesto"
        sqlTmp = sqlTmp & ", nbJugador as Corredor"
        ' Riders whose PaisESP is 'ESP' show only the team abbreviation; others show "abr /
        ' country".
        sqlTmp = sqlTmp & ", CASE PaisESP "
        sqlTmp = sqlTmp & "    WHEN 'ESP' THEN abrEquipo"
        sqlTmp = sqlTmp & "    ELSE            CONCAT(abrEquipo, ' / ', PaisESP)"
        sqlTmp = sqlTmp & "  END as Equipo"
        ' Pruebas 1 and 101 carry raw time as "h-m-s" in Tiempo and leave Marca blank for the
        ' formatting loop. Every other prueba puts points in Marca and leaves Tiempo blank.
        Select Case iPruUnico
            Case 1, 101
                sqlTmp = sqlTmp & ", '' as Marca"
                sqlTmp = sqlTmp & ", CONCAT(Tiempo_hor, '-', Tiempo_min, '-', Tiempo_seg) as Tiempo"
            Case Else
                ' Puntos is stored in tenths, so a value of 240 displays as "24 puntos".
                sqlTmp = sqlTmp & ", CONCAT( CONVERT((Puntos / 10),UNSIGNED INTEGER), ' puntos') as Marca"
                sqlTmp = sqlTmp & ", '' as Tiempo"
        End Select
        sqlTmp = sqlTmp & ", PaisESP "
        sqlTmp = sqlTmp & " FROM ClasificacionPruebas CLF"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN  Equipos   EQU  ON EQU.idEquipo  = CLF.idEquipo"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN  Jugadores JUG  ON JUG.idJugador = CLF.idJugador"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN  Paises    PAI  ON PAI.Pais      = JUG.Pais"
        sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(iCom)
        sqlTmp = sqlTmp & "   AND Jornada = " & Trim(iJor)
        sqlTmp = sqlTmp & "   AND idPruebaUnico = " & Trim(iPruUnico)
        sqlTmp = sqlTmp & " ORDER BY Puesto"
        sqlTmp = sqlTmp & " LIMIT " & Trim(iNroCLF)
        sqlTmp = sqlTmp & ")"
        ' The Spanish block repeats the same columns, so the union matches column for column. Only
        ' riders placed after iNroCLF are taken, so nobody appears twice.
        If iNroESP > 0 Then
            sqlTmp = sqlTmp & " UNION ALL"
            sqlTmp = sqlTmp & "("
            sqlTmp = sqlTmp & " SELECT Puesto"
            sqlTmp = sqlTmp & ", nbJugador as Corredor"
            sqlTmp = sqlTmp & ", CASE PaisESP "
            sqlTmp = sqlTmp & "    WHEN 'ESP' THEN abrEquipo"
            sqlTmp = sqlTmp & "    ELSE            CONCAT(abrEquipo, ' / ', PaisESP)"
            sqlTmp = sqlTmp & "  END as Equipo"
            Select Case iPruUnico
                Case 1, 101
                    sqlTmp = sqlTmp & ", '' as Marca"
                    sqlTmp = sqlTmp & ", CONCAT(Tiempo_hor, '-', Tiempo_min, '-', Tiempo_seg) as Tiempo"
                Case Else
                    sqlTmp = sqlTmp & ", CONVERT((Puntos / 10),UNSIGNED INTEGER) as Marca"
                    sqlTmp = sqlTmp & ", '' as Tiempo"
            End Select
            sqlTmp = sqlTmp & ", PaisESP "
            sqlTmp = sqlTmp & " FROM ClasificacionPruebas CLF"
            sqlTmp = sqlTmp & " LEFT OUTER JOIN  Equipos   EQU  ON EQU.idEquipo  = CLF.idEquipo"
            sqlTmp = sqlTmp & " LEFT OUTER JOIN  Jugadores JUG  ON JUG.idJugador = CLF.idJugador"
            sqlTmp = sqlTmp & " LEFT OUTER JOIN  Paises    PAI  ON PAI.Pais      = JUG.Pais"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(iCom)
            sqlTmp = sqlTmp & "   AND Jornada = " & Trim(iJor)
            sqlTmp = sqlTmp & "   AND idPruebaUnico = " & Trim(iPruUnico)
            sqlTmp = sqlTmp & "   AND Puesto > " & Trim(iNroCLF)
            sqlTmp = sqlTmp & "   AND JUG.Pais = 'ESP' "
            sqlTmp = sqlTmp & " ORDER BY Puesto"
            sqlTmp = sqlTmp & " LIMIT " & Trim(iNroESP)
            sqlTmp = sqlTmp & ")"
        End If

        ' The adapter is kept in the odbcAdapter variable rather than a local one.
        odbcAdapter = New OdbcDataAdapter(sqlTmp, odbcMysql)

        Try
            odbcAdapter.Fill(dsDatos)
            ' The grid shows the first table's default view. If Fill fails, the message is shown
            ' and the grid keeps whatever it displayed before.
            dgv.DataSource = dsDatos.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        ' Columns are addressed by the SQL aliases, so renaming an alias in the query breaks these
        ' lines and the Illustrator fill, which uses the same names.
        dgv.Columns("Puesto").Width = 40
        dgv.Columns("Corredor").Width = 100
        dgv.Columns("Equipo").Width = 60
        dgv.Columns("Marca").Width = 70
        Select Case iPruUnico
            Case 101
                dgv.Columns("Marca").Width = 75
            Case 102, 103
                dgv.Columns("Marca").Width = 50
        End Select
        ' Tiempo stays in the grid but hidden, because WelrodorLio_Ciclismo_Formatear_Tiempo reads
        ' it for every row.
        dgv.Columns("Tiempo").Visible = False

        dgv.Columns("Puesto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("Marca").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '-- Recorremos el DGV para dar formato al tiempo.
        For nRow = 0 To dgv.RowCount - 1

            ' Rows are formatted in order, but each call reads only the Tiempo column, which is
            ' never overwritten, so row 0's raw time stays available as the leader reference.
            Select Case iPruUnico
                Case 1, 101
                    dgv.Item("Marca", nRow).Value = WelrodorLio_Ciclismo_Formatear_Tiempo(dgv, nRow)
                Case 102, 103
                    dgv.Item("Marca", nRow).Value = dgv.Item("Marca", nRow).Value
            End Select

        Next

        ' Clears the automatic first-row highlight after binding.
        dgv.ClearSelection()


    End Sub
    '---------------------------------------------------------------------------------------------------------------------
    '-- Función que devuelve formateado el tiempo
    '---------------------------------------------------------------------------------------------------------------------

    Function WelrodorLio_Ciclismo_Formatear_Tiempo(ByVal dgv As DataGridView, ByVal iRow As Int16) As String

        ' Builds the Marca text for row iRow from its "h-m-s" Tiempo. The leader (Puesto 1) gets
        ' the absolute time; every other row gets the gap to row 0.
        Dim lHor1, lMin1, lSeg1 As Int16
        Dim lHor2, lMin2, lSeg2 As Int16
        Dim tsP1 As TimeSpan
        Dim tsP2 As TimeSpan
        Dim tsDif As TimeSpan
        Dim sHora() As String
        Dim cTiempo As String = ""

        ' Option Strict is off, so the split parts convert implicitly to Int16. A Tiempo without
        ' two dashes would fail on the index.
        sHora = Split(dgv.Item("Tiempo", iRow).Value, "-")
        lHor2 = sHora(0)
        lMin2 = sHora(1)
        lSeg2 = sHora(2)

        ' Row 0 is assumed to hold the leader's time, as the query orders by Puesto.
        If dgv.Item("Puesto", iRow).Value <> 1 Then
            sHora = Split(dgv.Item("Tiempo", 0).Value, "-")
            lHor1 = sHora(0)
            lMin1 = sHora(1)
            lSeg1 = sHora(2)

            tsP1 = New TimeSpan(0, lHor1, lMin1, lSeg1)
            tsP2 = New TimeSpan(0, lHor2, lMin2, lSeg2)

            tsDif = tsP2.Subtract(tsP1)

            ' Days are folded into hours, so a gap of 1 day 2 hours shows as 26h.
            lHor2 = tsDif.Days * 24 + tsDif.Hours
            lMin2 = tsDif.Minutes
            lSeg2 = tsDif.Seconds

        End If

        ' A zero gap, or a zero leader time, gives "m.t." instead of digits.
        If lHor2 = 0 And lMin2 = 0 And lSeg2 = 0 Then
            cTiempo = "m.t."
        Else
            If lHor2 > 0 Then
                cTiempo = Trim(lHor2) & "h "
            End If
            cTiempo = cTiempo & String.Format("{0:00}", lMin2) & "m "
            cTiempo = cTiempo & String.Format("{0:00}", lSeg2) & "s "

            ' This block decides the final text and replaces what the lines above built. Leader
            ' time 4-12-30 gives "4h. 12m. 30s. ". A rider on 4-14-05 gives "a 1m. 35s. ". A
            ' 40-second gap gives "a 40s. ". A gap of exactly 1h 0m 5s gives "a 1h. 00m. 05s. ".
            If lMin2 > 0 Then
                If lHor2 > 0 Then
                    cTiempo = Trim(lHor2) & "h. " & String.Format("{0:00}", lMin2) & "m. " & String.Format("{0:00}", lSeg2) & "s. "
                Else
                    cTiempo = Trim(lMin2) & "m. " & String.Format("{0:00}", lSeg2) & "s. "
                End If
            ElseIf lHor2 > 0 Then
                cTiempo = Trim(lHor2) & "h. " & String.Format("{0:00}", lMin2) & "m. " & String.Format("{0:00}", lSeg2) & "s. "
            Else
                cTiempo = Trim(lSeg2) & "s. "
            End If
            ' Only rows below the first get the "a " prefix.
            If iRow > 0 Then
                cTiempo = "a " & cTiempo
            End If
        End If

        Return cTiempo

    End Function

    Private Sub cbEtapa_Click(sender As Object, e As EventArgs) Handles cbEtapa.Click

    End Sub

    Private Sub cbEtapa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbEtapa.SelectedIndexChanged

        ' The item's indice2, the stage's nbLoc stored when the calendar was loaded, becomes the
        ' stage description that model 3 prints.
        txt_Etapa.Text = cbEtapa.SelectedItem.indice2

    End Sub

    ''' <summary>
    ''' Produces four files, models 1 and 3 each in a green and a blue template. Each is prepared,
    ''' filled and saved in turn.
    ''' </summary>
    Private Sub btn_Generar_Click(sender As Object, e As EventArgs) Handles btn_Generar.Click

        WelrodorLio_Motor_Preparar_Grafico(1, "WelrodorLio_Plantilla_Ciclismo_Modelo_1_Verde", "WelrodorLio_Ciclismo_Modelo_1_Verde", ChkActPlantilla.Checked)
        WelrodorLio_Motor_Preparar_Grafico(3, "WelrodorLio_Plantilla_Ciclismo_Modelo_3_Verde", "WelrodorLio_Ciclismo_Modelo_3_Verde", ChkActPlantilla.Checked)

        WelrodorLio_Motor_Preparar_Grafico(1, "WelrodorLio_Plantilla_Ciclismo_Modelo_1_Azul", "WelrodorLio_Ciclismo_Modelo_1_Azul", ChkActPlantilla.Checked)
        WelrodorLio_Motor_Preparar_Grafico(3, "WelrodorLio_Plantilla_Ciclismo_Modelo_3_Azul", "WelrodorLio_Ciclismo_Modelo_3_Azul", ChkActPlantilla.Checked)

        ' The message shows the output folder built from DIR_ELRANEX_GRAFICOS_2015 plus
        ' "Ciclismo".
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Ciclismo", vbInformation + vbOKOnly, "")


    End Sub

    ''' <summary>
    ''' Runs one template through Illustrator. The files are prepared first, then the document is
    ''' filled, saved under two names, and closed. If preparation returns False, nothing is opened
    ''' or saved.
    ''' </summary>
    Sub WelrodorLio_Motor_Preparar_Grafico(ByVal iModelo As Int16, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()

        If WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Ciclismo", bActPlantilla) = False Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Rellenar_Grafico_Ciclismo opens Variables_Globales.sFicheroDes itself, so that global
        ' must name the file to fill once preparation has run.
        Call Rellenar_Grafico_Ciclismo(iModelo)

        ' The filled document is written back to sFicheroDes and also saved as sFicheroFin with an
        ' .ai extension.
        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroFin & ".ai")

        ' Closing the document and releasing both references leaves no open document behind for
        ' the next template, which creates appRef again.
        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default

    End Sub
    '---------------------------------------------------------------------------------------------------------------------
    '-- Rellenar los datos del gráfico en Illustrator
    '---------------------------------------------------------------------------------------------------------------------

    Sub Rellenar_Grafico_Ciclismo(ByVal iModelo As Int16)

        ' Creates the application object and keeps the opened document in the shared appRef and
        ' documentRef.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(Variables_Globales.sFicheroDes)

        ' Models differ in how many grid rows feed each text frame (0–99, 0–13/0–12, or 0–4) and
        ' in which headers and blocks are filled.
        Select Case iModelo

            Case 1

                '-- Competición
                Call WelrodorLio_Rellenar_Grafico_Textos(lbl_Compe.Text, "CAB_COMPE")


                ' Frame names are the grid prefix plus PTO, EQU or MARCA, so each template must
                ' contain frames with exactly these names.
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_ETA, 0, 99, True, "", "", {"Puesto", "Equipo", "Marca"}, {"ETA_PTO", "ETA_EQU", "ETA_MARCA"})
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_GEN, 0, 99, True, "", "", {"Puesto", "Equipo", "Marca"}, {"GEN_PTO", "GEN_EQU", "GEN_MARCA"})

                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_MON, 0, 99, True, "", "", {"Puesto", "Equipo", "Marca"}, {"MON_PTO", "MON_EQU", "MON_MARCA"})
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_PUN, 0, 99, True, "", "", {"Puesto", "Equipo", "Marca"}, {"PUN_PTO", "PUN_EQU", "PUN_MARCA"})

                ' Rider names go through a separate routine that splits Spanish and foreign riders
                ' into two frames.
                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_ETA, 0, 99, "ETA")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_GEN, 0, 99, "GEN")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_MON, 0, 99, "MON")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_PUN, 0, 99, "PUN")

            Case 2
                '-- Competición
                Call WelrodorLio_Rellenar_Grafico_Textos(lbl_Compe.Text, "CAB_COMPE")

                ' Model 2 uses only the stage and general grids, with different row counts for
                ' each.
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_ETA, 0, 13, True, "", "", {"Puesto", "Equipo", "Marca"}, {"ETA_PTO", "ETA_EQU", "ETA_MARCA"})
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_GEN, 0, 12, True, "", "", {"Puesto", "Equipo", "Marca"}, {"GEN_PTO", "GEN_EQU", "GEN_MARCA"})

                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_ETA, 0, 13, "ETA")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_GEN, 0, 12, "GEN")

            Case 3

                '-- Competición
                Call WelrodorLio_Rellenar_Grafico_Textos(lbl_Compe.Text, "CAB_COMPE")
                ' The header prints the selected stage's indice, its Jornada number, untouched by
                ' the two-digit padding of the combo label.
                Call WelrodorLio_Rellenar_Grafico_Textos(" Etapa " & Trim(cbEtapa.SelectedItem.indice), "CAB_JORNADA")
                Call WelrodorLio_Rellenar_Grafico_Textos(txt_Etapa.Text, "CLF_JOR_DES")

                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_ETA, 0, 4, True, "", "", {"Puesto", "Equipo", "Marca"}, {"ETA_PTO", "ETA_EQU", "ETA_MARCA"})
                Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_GEN, 0, 4, True, "", "", {"Puesto", "Equipo", "Marca"}, {"GEN_PTO", "GEN_EQU", "GEN_MARCA"})

                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_ETA, 0, 4, "ETA")
                Call WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(dgvCLF_GEN, 0, 4, "GEN")

                ' On the last stage of the calendar there is no following stage, so the ETAPA_HOY
                ' sublayer of DATOS is deleted. Otherwise CLF_PRO_DES receives the next stage's
                ' description.
                If cbEtapa.SelectedIndex >= cbEtapa.Items.Count - 1 Then
                    appRef.ActiveDocument.Layers("DATOS").Layers("ETAPA_HOY").Delete()
                Else
                    Call WelrodorLio_Rellenar_Grafico_Textos(cbEtapa.Items(cbEtapa.SelectedIndex + 1).indice2, "CLF_PRO_DES")
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Writes the rider names of rows iRowInico to iRowFinal into two text frames, sPrefijo_JUG_ESP
    ''' and sPrefijo_JUG_EXT, one line per row. Any error, such as a missing frame, is swallowed.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Grafico_DataGrid_Ciclismo_Corredor(ByVal dgv As DataGridView, ByVal iRowInico As Int16, ByVal iRowFinal As Int16 _
                                                             , ByVal sPrefijo As String)

        Dim nRow As Int16
        Dim cCadenaE As String = ""
        Dim cCadenaX As String = ""

        ' Clamps the end row to the grid size. With an empty grid the loop never runs and both
        ' frames are set to empty text.
        If iRowFinal > dgv.RowCount - 1 Then
            iRowFinal = dgv.RowCount - 1
        End If

        Try
            For nRow = iRowInico To iRowFinal
                If cCadenaE <> "" Then
                    cCadenaE = cCadenaE & vbCr
                End If
                If cCadenaX <> "" Then
                    cCadenaX = cCadenaX & vbCr
                End If

                ' A row fills one frame with the name and the other with a single space, so both
                ' frames keep the same line count and stay aligned. Rows ESP then FRA give "Name1"
                ' + CR + " " and " " + CR + "Name2".
                If dgv.Item("PaisESP", nRow).Value = "ESP" Then
                    cCadenaE = cCadenaE & Trim(dgv.Item("Corredor", nRow).Value)
                    cCadenaX = cCadenaX & " "
                Else
                    cCadenaE = cCadenaE & " "
                    cCadenaX = cCadenaX & Trim(dgv.Item("Corredor", nRow).Value)
                End If
            Next

            ' Frames are looked up by name on the active document, so the names built from the
            ' prefix must exist in the template.
            appRef.ActiveDocument.TextFrames(sPrefijo & "_JUG_ESP").Contents = cCadenaE
            appRef.ActiveDocument.TextFrames(sPrefijo & "_JUG_EXT").Contents = cCadenaX

        Catch ex As Exception

        End Try

    End Sub

    '---------------------------------------------------------------------------------------------------------------------
    '-- Cambiar los colores de los Text Frames
    '---------------------------------------------------------------------------------------------------------------------

    Sub WelrodorLio_Cambiar_Colores_Textos()

        Dim ai_valor_item As Object

        ' Every text frame named CAB_VERDE1 to CAB_VERDE4 is recoloured by passing the same three
        ' values to eps_Color_Texto. Other frames are left as they are.
        For Each object_item As Object In appRef.ActiveDocument.TextFrames
            ai_valor_item = object_item.name
            If ai_valor_item = "CAB_VERDE1" Or ai_valor_item = "CAB_VERDE2" Or ai_valor_item = "CAB_VERDE3" Or ai_valor_item = "CAB_VERDE4" Then
                Call eps_Color_Texto(object_item, 0, 105, 160)
            End If
        Next object_item

    End Sub

    '---------------------------------------------------------------------------------------------------------------------
    '-- Cambiar los colores de los fondos
    '---------------------------------------------------------------------------------------------------------------------

    Sub WelrodorLio_Cambiar_Colores_Fondos()

        Dim ai_valor_item As Object

        ' Recolours path items named LINEA_VERDE1 to LINEA_VERDE4 through eps_Color_Fondo with the
        ' same three values used for the text frames.
        For Each object_item As Object In appRef.ActiveDocument.PathItems
            ai_valor_item = object_item.name
            If ai_valor_item = "LINEA_VERDE1" Or ai_valor_item = "LINEA_VERDE2" Or ai_valor_item = "LINEA_VERDE3" Or ai_valor_item = "LINEA_VERDE4" Then
                Call eps_Color_Fondo(object_item, 0, 105, 160)
            End If
        Next object_item

    End Sub
End Class

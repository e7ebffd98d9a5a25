' Lets the user pick a competition and one of its finished matches from MySQL over ODBC, loads
' that match's result, referees and box scores into text boxes and two grids, then fills
' Illustrator templates from those controls and saves the graphics. Control flows through the
' form's events: loading fills the competition combo, choosing a competition sets txt_idCompe and
' fills the match combo, and choosing a match sets txt_idCal. Clicking Cargar reads the calendar
' row first, because it writes txt_idLoc and txt_idVis, and only then fills dgvLOC and dgvVIS from
' those team ids. The text boxes and grids are the state shared between loading and
' btn_Generar_Grafico, which is enabled only after a load succeeds.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports Illustrator

Public Class frmWelrodorLio2015_BC_Partido
    ''' <summary>
    ''' Shared bold font for row 0 of both grids, the team-total row that the UNION query always
    ''' sorts first.
    ''' </summary>
    Private Shared ReadOnly fntFilaEquipo As New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
    Private Sub frmWelrodorLio2015_BC_Partido_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Opens the form at the same top-left corner as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        ' Only competitions with idDeporte 3 are listed.
        Sacar_Compeciciones(cbCompe, 3)
    End Sub

    ''' <summary>
    ''' Fills a combo with active competitions (idEstado = 0) sorted by name. Each item is an
    ''' addListaIntChar holding the label, idCompe and the trimmed idCompeUnico;
    ''' cbCompe_SelectedIndexChanged later reads its indice. txt_idCompe is cleared first so an id
    ''' from an earlier choice is not reused.
    ''' </summary>
    Sub Sacar_Compeciciones(ByVal cbC As ComboBox, ByVal idDeporte As Integer)

        Dim sqlTmp, sTmp As String
        Dim TbList As DataTable
        Dim i As Integer


        txt_idCompe.Text = ""

        sqlTmp = "SELECT idCompe, nbCompe, idCompeUnico FROM Competiciones"
        sqlTmp = sqlTmp & " WHERE idDeporte  = " & Trim(idDeporte)
        sqlTmp = sqlTmp & "   AND idEstado = 0"
        sqlTmp = sqlTmp & " ORDER BY nbCompe"

        ' The combo is cleared before the query, so if the query fails it stays empty.
        cbC.Items.Clear()
        TbList = New Data.DataTable

        Try
            Dim DbAdapterMDB = New Data.Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            DbAdapterMDB.Fill(TbList)
            DbAdapterMDB.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        With TbList
            For i = 0 To .Rows.Count - 1
                ' Label is the id padded to five digits plus the name, e.g. idCompe 42 with name
                ' "Liga" gives "00042 - Liga".
                sTmp = String.Format("{0:00000}", .Rows(i).Item("idCompe")) + " - "
                sTmp = sTmp + .Rows(i).Item("nbCompe")

                cbC.Items.Add(New addListaIntChar(sTmp, .Rows(i).Item("idCompe"), Trim(.Rows(i).Item("idCompeUnico"))))
            Next
        End With

        TbList = Nothing

    End Sub

    ''' <summary>
    ''' Both ids must be filled before anything is queried. A failed calendar read disables the
    ''' graphic button and stops; otherwise both grids are loaded and the button is enabled.
    ''' </summary>
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        If Trim(txt_idCompe.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR EL ID DE COMPETICIÓN", vbOKOnly + vbExclamation, "")
            Exit Sub
        End If

        If Trim(txt_idCal.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR EL ID DE PARTIDO DEL CALENDARIO (idCal)", vbOKOnly + vbExclamation, "")
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        Dim bEst As Boolean
        bEst = WelrodorLio_Descargar_Datos_Calendario()

        If bEst = True Then
            ' Repaints so the calendar fields are visible while the two slower grid queries run.
            Refresh()

            WelrodorLio_Descargar_Datos_Partido(Me.dgvLOC, txt_LOC, Me.txt_idLoc.Text)
            WelrodorLio_Descargar_Datos_Partido(Me.dgvVIS, txt_VIS, Me.txt_idVis.Text)

            ' Row 0 is the team total, so more than 13 rows means more than 12 players. This only
            ' warns; loading still completes and the graphic button is still enabled.
            If Me.dgvLOC.RowCount > 13 And Me.dgvVIS.RowCount > 13 Then
                MsgBox("LOS 2 EQUIPOS TIENEN MÁS DE 12 JUGADORES. EL GRÁFICO SÓLO ADMITE 12", vbOKOnly + vbExclamation, "")
            Else
                If Me.dgvLOC.RowCount > 13 Then
                    MsgBox("EQUIPO LOCAL TIENEN MÁS DE 12 JUGADORES. EL GRÁFICO SÓLO ADMITE 12", vbOKOnly + vbExclamation, "")
                End If

                If Me.dgvVIS.RowCount > 13 Then
                    MsgBox("EL EQUIPO VISITANTE TIENEN MÁS DE 12 JUGADORES. EL GRÁFICO SÓLO ADMITE 12", vbOKOnly + vbExclamation, "")
                End If

            End If
        Else
            btn_Generar_Grafico.Enabled = False
            Cursor = Cursors.Default
            Exit Sub
        End If

        btn_Generar_Grafico.Enabled = True

        Cursor = Cursors.Default

        MsgBox("DATOS CARGADOS", vbOKOnly + vbInformation, "")

    End Sub

    ''' <summary>
    ''' Returns True only when the match exists in Calendario. A failed first query returns False at
    ''' once. A missing match returns False but still runs the referee query. If the referee query
    ''' fails, the first result is returned. The ? markers are positional in ODBC, so the parameters
    ''' must be added in the order idCompe, idCal.
    ''' </summary>
    Public Function WelrodorLio_Descargar_Datos_Calendario() As Boolean
        Dim bEstado As Boolean
        Dim QyGral As OdbcDataAdapter
        Dim sSQL As String
        Dim DtGral As DataTable
        Dim i As Integer
        Dim iRet, iVis As Short

        bEstado = True

        iRet = 0
        iVis = 0

        txt_idLoc.Text = ""
        txt_idVis.Text = ""

        sSQL = "SELECT CAL.*, IFNULL(nbEstadio,'') as nbEstadio"
        sSQL = sSQL & " FROM Calendario CAL"
        sSQL = sSQL & " LEFT OUTER JOIN Estadios EST  ON EST.idEstadio = CAL.idEstadio"
        sSQL = sSQL & " WHERE idCompe = ?"
        sSQL = sSQL & "   AND idCal   = ?"

        DtGral = New DataTable
        Try
            QyGral = New Data.Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            QyGral.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            QyGral.SelectCommand.Parameters.AddWithValue("idCal", Trim(txt_idCal.Text))
            QyGral.Fill(DtGral)
            QyGral.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Return False
        End Try

        If DtGral.Rows.Count > 0 Then
            txt_idLoc.Text = Trim(DtGral.Rows(0).Item("idLoc"))
            txt_idVis.Text = Trim(DtGral.Rows(0).Item("idVis"))

            txt_nbLoc.Text = Trim(DtGral.Rows(0).Item("nbLoc"))
            txt_nbVis.Text = Trim(DtGral.Rows(0).Item("nbVis"))

            txt_ResLoc.Text = Trim(DtGral.Rows(0).Item("ResLoc"))
            txt_ResVis.Text = Trim(DtGral.Rows(0).Item("ResVis"))
            ' Each quarter is shown as local-visitor, e.g. ResL1 = 20 and ResV1 = 18 give "20-18".
            txt_Res1.Text = Trim(DtGral.Rows(0).Item("ResL1")) + "-" + Trim(DtGral.Rows(0).Item("ResV1"))
            txt_Res2.Text = Trim(DtGral.Rows(0).Item("ResL2")) + "-" + Trim(DtGral.Rows(0).Item("ResV2"))
            txt_Res3.Text = Trim(DtGral.Rows(0).Item("ResL3")) + "-" + Trim(DtGral.Rows(0).Item("ResV3"))
            txt_Res4.Text = Trim(DtGral.Rows(0).Item("ResL4")) + "-" + Trim(DtGral.Rows(0).Item("ResV4"))

            ' Overtime periods 5 to 9 are summed per side, e.g. ResL5 = 8 and ResL6 = 5 give 13.
            ' If both totals are 0, txt_ResP stays empty, and that empty value later selects the
            ' non-overtime templates.
            For i = 5 To 9
                iRet = iRet + DtGral.Rows(0).Item("ResL" + Trim(i))
                iVis = iVis + DtGral.Rows(0).Item("Resv" + Trim(i))
            Next

            If iRet = 0 And iVis = 0 Then
                txt_ResP.Text = ""
            Else
                txt_ResP.Text = Trim(iRet) + "-" + Trim(iVis)
            End If

            txt_Estadio.Text = Trim(DtGral.Rows(0).Item("nbEstadio"))

            bEstado = True
        Else
            MsgBox("NO EXISTE ESTE PARTIDO EL EL CALENDARIO", vbOKOnly + vbExclamation, "")
            bEstado = False
        End If

        DtGral = Nothing

        ' Referees are joined with ", " in idOrden order, and an ISO3 country code is added in
        ' brackets only when one is found, e.g. "A (ESP), B".
        txt_Arbitros.Text = ""

        sSQL = "SELECT nbArbitro, IFNULL(AlfaISO3,'') as Pais"
        sSQL = sSQL & " FROM CalendarioArbitros CAL"
        sSQL = sSQL & " LEFT OUTER JOIN Arbitros ARB  ON ARB.idArbitro = CAL.idArbitro"
        sSQL = sSQL & " LEFT OUTER JOIN Paises   PAI  ON PAI.Pais = ARB.Pais"
        sSQL = sSQL & " WHERE idCompe = ?"
        sSQL = sSQL & "   AND idCal   = ?"
        sSQL = sSQL & " ORDER BY idOrden"

        DtGral = New DataTable
        Try
            QyGral = New Data.Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            QyGral.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            QyGral.SelectCommand.Parameters.AddWithValue("idCal", Trim(txt_idCal.Text))
            QyGral.Fill(DtGral)
            QyGral.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Return bEstado
        End Try

        For i = 0 To DtGral.Rows.Count - 1
            If Trim(txt_Arbitros.Text) <> "" Then
                txt_Arbitros.Text = txt_Arbitros.Text + ", "
            End If

            txt_Arbitros.Text = txt_Arbitros.Text + Trim(DtGral.Rows(i).Item("nbArbitro"))
            If Trim(DtGral.Rows(i).Item("Pais")) <> "" Then
                txt_Arbitros.Text = txt_Arbitros.Text + " (" + Trim(DtGral.Rows(i).Item("Pais")) + ")"
            End If

        Next

        DtGral = Nothing

        Return bEstado

    End Function

    ''' <summary>
    ''' Fills a grid with one team's box score. The UNION ALL puts the team-total line (TIPO '1', CI
    ''' fixed at 0) before the player lines (TIPO '2'), and players are sorted by points and then
    ''' minutes, both descending. Row 0 is therefore taken as the team row throughout. After
    ''' binding, the method shortens names, trims unused rows and builds the lineup text in
    ''' txtControl.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_Partido(ByVal dgv As DataGridView, ByVal txtControl As TextBox, ByVal iEqu As Integer)

        Dim sSQL As String
        Dim iFinRegJug As Integer

        Dim DtsST As New DataSet
        Dim iTotJugL As Short
        Dim sJug() As String

        Dim iPunLocPrim As Short
        Dim sIniciales, sCambios, sNoJug As String

        sSQL = ""
        sSQL = sSQL + " SELECT JUG.nbEquipo as JUG"
        sSQL = sSQL + ", C019 as PUN"
        sSQL = sSQL + ", CONCAT(C004, '/', C005) as T2"
        sSQL = sSQL + ", CONCAT(C006, '/', C007) as T3"
        sSQL = sSQL + ", CONCAT(C008, '/', C009) as TL"
        sSQL = sSQL + ", (C010 + C011) as REB"
        sSQL = sSQL + ", C012 as ASI"
        sSQL = sSQL + ", C002 as MIN"
        sSQL = sSQL + ", '1' as TIPO"
        sSQL = sSQL + ", 0 as CI"
        sSQL = sSQL + " FROM Estadisticas_OD_Equipos_Partidos  EST"
        sSQL = sSQL + " LEFT OUTER JOIN Equipos JUG  ON JUG.idEquipo = EST.idEquipo"
        sSQL = sSQL + " WHERE idCompe = ?"
        sSQL = sSQL + "   AND idCal   = ?"
        ' iEqu is an Integer, so only its digits are concatenated into the SQL.
        sSQL = sSQL + " AND EST.idEquipo = " & Trim(iEqu)

        sSQL = sSQL + " UNION ALL"

        sSQL = sSQL + " SELECT nbJugador as JUG"
        sSQL = sSQL + ", C019 as PUN"
        sSQL = sSQL + ", CONCAT(C004, '/', C005) as T2"
        sSQL = sSQL + ", CONCAT(C006, '/', C007) as T3"
        sSQL = sSQL + ", CONCAT(C008, '/', C009) as TL"
        sSQL = sSQL + ", (C010 + C011) as REB"
        sSQL = sSQL + ", C012 as ASI"
        sSQL = sSQL + ", C002 as MIN"
        sSQL = sSQL + ", '2' as TIPO"
        sSQL = sSQL + ", C003 as CI"
        sSQL = sSQL + " FROM Estadisticas_OD_Jugadores_Partidos  EST"
        sSQL = sSQL + " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = EST.idJugador"
        sSQL = sSQL + " WHERE idCompe = ?"
        sSQL = sSQL + "   AND idCal = ?"
        sSQL = sSQL + "   AND EST.idJugador > 0"
        sSQL = sSQL + "   AND EST.idEquipo = " & Trim(iEqu)

        sSQL = sSQL + " ORDER BY TIPO, PUN DESC, MIN DESC"

        odbcAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
        ' The ? markers appear four times, and ODBC binds them by position, so the names are
        ' ignored and the order must stay competition, calendar, competition, calendar.
        odbcAdapter.SelectCommand.Parameters.AddWithValue("idCompe1", Trim(txt_idCompe.Text))
        odbcAdapter.SelectCommand.Parameters.AddWithValue("idCal1", Trim(txt_idCal.Text))
        odbcAdapter.SelectCommand.Parameters.AddWithValue("idCompe2", Trim(txt_idCompe.Text))
        odbcAdapter.SelectCommand.Parameters.AddWithValue("idCal2", Trim(txt_idCal.Text))

        Try
            odbcAdapter.Fill(DtsST)
            dgv.DataSource = DtsST.Tables(0).DefaultView

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        WelrodorLio_Sacar_Cabeceras_Datagrid_BC_PARTIDO(dgv)

        Dim ipos, i As Int16

        iFinRegJug = 1

        ' With no rows, txtControl keeps whatever text it already had.
        If dgv.RowCount <> 0 Then
            ' Player names are shortened to an initial plus the remaining words, e.g. "Juan Pérez
            ' Gil" becomes "J. Pérez Gil " with a trailing space. Single-word names and row 0 are
            ' left unchanged.
            For ipos = 1 To dgv.RowCount - 1

                sJug = Split(dgv.Item("JUG", ipos).Value, " ")
                If sJug.Length > 1 Then
                    dgv.Item("JUG", ipos).Value = Mid(sJug(0), 1, 1) + ". "
                    For i = 1 To sJug.Length - 1
                        dgv.Item("JUG", ipos).Value = dgv.Item("JUG", ipos).Value + Trim(sJug(i)) + " "
                    Next
                End If

            Next

            ' Runs backwards so that RemoveAt does not shift rows that have not been checked yet.
            ' Only rows at index 13 and beyond are dropped, and only when MIN is 0, so the team
            ' row and the first 12 players are always kept.
            For ipos = dgv.RowCount - 1 To 13 Step -1
                If dgv.Item("MIN", ipos).Value = 0 Then
                    dgv.Rows.RemoveAt(ipos)
                End If
            Next

            txtControl.Text = ""
            sIniciales = ""

            ' Starters (CI = 1) become "name (points)" joined by ", ".
            For ipos = 1 To dgv.RowCount - 1
                If dgv.Item("CI", ipos).Value = 1 Then
                    If Trim(sIniciales) <> "" Then
                        sIniciales = sIniciales + ", "
                    End If

                    sIniciales = sIniciales + dgv.Item("JUG", ipos).Value + " (" + Trim(dgv.Item("PUN", ipos).Value) + ")"
                End If
            Next

            ' The starters marker is added even when no starter was found.
            sIniciales = sIniciales + " -equipo inicial-; "
            sCambios = ""

            ' Bench players (CI = 0) become "name points" joined by " , ".
            For ipos = 1 To dgv.RowCount - 1
                If dgv.Item("CI", ipos).Value = 0 Then
                    If Trim(sCambios) <> "" Then
                        sCambios = sCambios + " , "
                    End If

                    sCambios = sCambios + dgv.Item("JUG", ipos).Value + " " + Trim(dgv.Item("PUN", ipos).Value)
                End If
            Next
            ' Result looks like "Team: J. Pérez  (14) -equipo inicial-; A. Ruiz  6", where the
            ' team name comes from row 0.
            txtControl.Text = dgv.Item("JUG", 0).Value + ": " + sIniciales + sCambios
        End If
    End Sub

    Private Sub dgvLOC_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLOC.CellContentClick

    End Sub
    ''' <summary>
    ''' Only cells in row 0 get the bold font. Header cells have RowIndex -1 and are not affected.
    ''' </summary>
    Private Sub dgvLOC_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvLOC.CellFormatting
        Dim iPosi As Integer

        iPosi = e.RowIndex

        If iPosi = 0 Then

            e.CellStyle.Font = fntFilaEquipo

        End If

    End Sub
    Private Sub dgvVIS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvVIS.CellContentClick

    End Sub
    Private Sub dgvVIS_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvVIS.CellFormatting
        Dim iPosi As Integer

        iPosi = e.RowIndex

        If iPosi = 0 Then

            e.CellStyle.Font = fntFilaEquipo
        End If

    End Sub
    ''' <summary>
    ''' With no overtime, model 1 and model 2 are each generated in two colour variants, four files
    ''' in all. With overtime, only the two model 1 Prorroga templates are generated.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        Dim sRes As String

        sRes = Trim(txt_ResP.Text)
        If sRes = "" Then
            WelrodorLio_Baloncesto_Preparar_Grafico(1, "WelrodorLio_Plantilla_Baloncesto_Ficha_Partido_Verde", "WelrodorLio_Baloncesto_Ficha_Partido_Modelo_1_Verde", Me.ChkActPlantilla.Checked)
            WelrodorLio_Baloncesto_Preparar_Grafico(1, "WelrodorLio_Plantilla_Baloncesto_Ficha_Partido_Azul", "WelrodorLio_Baloncesto_Ficha_Partido_Modelo_1_Azul", Me.ChkActPlantilla.Checked)

            WelrodorLio_Baloncesto_Preparar_Grafico(2, "WelrodorLio_Plantilla_Baloncesto_Ficha_Partido_Modelo_2_Verde", "WelrodorLio_Baloncesto_Ficha_Partido_Modelo_2_Verde", Me.ChkActPlantilla.Checked)
            WelrodorLio_Baloncesto_Preparar_Grafico(2, "WelrodorLio_Plantilla_Baloncesto_Ficha_Partido_Modelo_2_Azul", "WelrodorLio_Baloncesto_Ficha_Partido_Modelo_2_Azul", Me.ChkActPlantilla.Checked)
        Else
            WelrodorLio_Baloncesto_Preparar_Grafico(1, "WelrodorLio_Plantilla_Baloncesto_Ficha_Partido_Prorroga_Verde", "WelrodorLio_Baloncesto_Ficha_Partido_Prorroga_Verde", Me.ChkActPlantilla.Checked)
            WelrodorLio_Baloncesto_Preparar_Grafico(1, "WelrodorLio_Plantilla_Baloncesto_Ficha_Partido_Prorroga_Azul", "WelrodorLio_Baloncesto_Ficha_Partido_Prorroga_Azul", Me.ChkActPlantilla.Checked)
        End If

        ' The message shows the output folder with "C:" put in front of DIR_ELRANEX_GRAFICOS_2015.
        MsgBox("GRÁFICOS GENERADOS" & Chr(13) & Chr(13) & "C:" & DIR_ELRANEX_GRAFICOS_2015 + "Baloncesto", vbOKOnly + vbInformation, "")

    End Sub
    ''' <summary>
    ''' Order matters: Illustrator is started and the files are prepared before Rellenar_Grafico_ACB
    ''' opens sFicheroDes. The filled document is then saved in AI format to sFicheroDes and to
    ''' sFicheroFin with ".ai", closed, and both COM references are released.
    ''' </summary>
    Public Sub WelrodorLio_Baloncesto_Preparar_Grafico(ByVal iModelo As Int16, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()

        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Baloncesto", bActPlantilla)

        Cursor = Cursors.WaitCursor

        Rellenar_Grafico_ACB(iModelo)

        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin + ".ai")

        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reattaches to Illustrator through COM, opens sFicheroDes and writes the form's values into
    ''' the text items named by each tag. iModelo 1 writes the box-score tables, and iModelo 2
    ''' writes the lineup texts with bold formatting. Any other value writes only the shared header
    ''' fields.
    ''' </summary>
    Public Sub Rellenar_Grafico_ACB(ByVal iModelo As Int16)

        Dim iCol As Short
        Dim sAli As String

        'PASO 2: ABRIR EL GRÁFICO DE DESTINO, LA PLANTILLA ************************************************************
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        'PASO 3: RELLENAR PLANTILLA DE ILLUSTRATOR ********************************************************************
        'Plantilla Baloncesto en Baloncesto_Partido

        'Análisis de Partido
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbLoc.Text, "PAR_EQUL")
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbVis.Text, "PAR_EQUV")

        'RESULTADOS
        WelrodorLio_Rellenar_Grafico_Textos(txt_ResLoc.Text, "PAR_RESL")
        WelrodorLio_Rellenar_Grafico_Textos(txt_ResVis.Text, "PAR_RESV")

        'Cuartos
        WelrodorLio_Rellenar_Grafico_Textos(txt_Res1.Text, "CTO_RES1")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Res2.Text, "CTO_RES2")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Res3.Text, "CTO_RES3")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Res4.Text, "CTO_RES4")

        ' Ver si existe prórroga
        If Trim(txt_ResP.Text) <> "" Then
            WelrodorLio_Rellenar_Grafico_Textos(txt_ResP.Text, "CTO_RESP")
        End If


        Select Case iModelo
            Case 1

                ' Equipo Local
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(Me.dgvLOC, 0, 0, True, "", "", _
                                            New String() {"JUG", "PUN", "T2", "T3", "TL", "REB", "ASI", "MIN"}, _
                                            New String() {"EST_L_EQU", "EST_L_PUN", "EST_L_T2", "EST_L_T3", "EST_L_TL", "EST_L_RB", "EST_L_AS", "EST_L_MI"})

                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(Me.dgvVIS, 0, 0, True, "", "", _
                                    New String() {"JUG", "PUN", "T2", "T3", "TL", "REB", "ASI", "MIN"}, _
                                    New String() {"EST_V_EQU", "EST_V_PUN", "EST_V_T2", "EST_V_T3", "EST_V_TL", "EST_V_RB", "EST_V_AS", "EST_V_MI"})

                ' Rows 1 to 99 are the players and go to the JUG_ tags, pairing columns and tags
                ' in the same way.
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(Me.dgvLOC, 1, 99, True, "", "", _
                                            New String() {"JUG", "PUN", "T2", "T3", "TL", "REB", "ASI", "MIN"}, _
                                            New String() {"JUG_L_JUG", "JUG_L_PUN", "JUG_L_T2", "JUG_L_T3", "JUG_L_TL", "JUG_L_RB", "JUG_L_AS", "JUG_L_MI"})

                'Equipo Visitante
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(Me.dgvVIS, 1, 99, True, "", "", _
                                            New String() {"JUG", "PUN", "T2", "T3", "TL", "REB", "ASI", "MIN"}, _
                                            New String() {"JUG_V_JUG", "JUG_V_PUN", "JUG_V_T2", "JUG_V_T3", "JUG_V_TL", "JUG_V_RB", "JUG_V_AS", "JUG_V_MI"})

            Case 2

                'Alineaciones
                WelrodorLio_Rellenar_Grafico_Textos(txt_LOC.Text, "PAR_ALIL")
                WelrodorLio_Rellenar_Grafico_Textos(txt_VIS.Text, "PAR_ALIV")

                WelrodorLio_Palabras_en_Negrita("PAR_ALIL", txt_nbLoc.Text, "BentonSansCond-Bold")
                WelrodorLio_Palabras_en_Negrita("PAR_ALIV", txt_nbVis.Text, "BentonSansCond-Bold")

                WelrodorLio_Numericos_en_Negrita("PAR_ALIL", "BentonSansCond-Bold")
                WelrodorLio_Numericos_en_Negrita("PAR_ALIV", "BentonSansCond-Bold")

        End Select

    End Sub

    ''' <summary>
    ''' Stores the chosen competition id and reloads the match combo for it. The previously chosen
    ''' txt_idCal is not cleared here.
    ''' </summary>
    Private Sub cbCompe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCompe.SelectedIndexChanged
        If cbCompe.SelectedIndex > -1 Then
            txt_idCompe.Text = cbCompe.SelectedItem.indice
            Sacar_Partidos_Finalizados_Calendario(cbPartidos, cbCompe.SelectedItem.indice)
        End If

    End Sub

    ''' <summary>
    ''' Lists only finished matches (idEstado = 7), the highest phase first and then by round. The
    ''' phase prefix is shown only when codFase &gt; 0, e.g. codFase 2 and Jornada 5 give "02 - 05 -
    ''' A - B", while codFase 0 gives "05 - A - B".
    ''' </summary>
    Sub Sacar_Partidos_Finalizados_Calendario(ByVal cbp As ComboBox, ByVal idCompe As Integer)

        Dim sqlTmp, sTmp As String
        Dim TbList As DataTable
        Dim i As Integer

        sqlTmp = "SELECT idCal, nbLoc, nbVis, codFase, Jornada FROM Calendario"
        sqlTmp = sqlTmp & " WHERE idCompe  = " & Trim(idCompe)
        sqlTmp = sqlTmp & "   AND idEstado = 7"
        sqlTmp = sqlTmp & " ORDER BY CodFase DESC, Jornada"

        cbp.Items.Clear()
        TbList = New Data.DataTable

        Try
            Dim DbAdapterMDB = New Data.Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            DbAdapterMDB.Fill(TbList)
            DbAdapterMDB.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        With TbList
            For i = 0 To .Rows.Count - 1

                If .Rows(i).Item("codFase") > 0 Then
                    sTmp = String.Format("{0:00}", .Rows(i).Item("codFase")) + " - " + String.Format("{0:00}", .Rows(i).Item("Jornada")) + " - " + Trim(.Rows(i).Item("nbLoc")) + " - " + Trim(.Rows(i).Item("nbVis"))
                Else
                    sTmp = String.Format("{0:00}", .Rows(i).Item("Jornada")) + " - " + Trim(.Rows(i).Item("nbLoc")) + " - " + Trim(.Rows(i).Item("nbVis"))
                End If

                ' The item stores idCal as its index, and its text field is empty.
                cbp.Items.Add(New addListaIntChar(sTmp, .Rows(i).Item("idCal"), ""))
            Next
        End With

        TbList = Nothing

    End Sub

    ''' <summary>
    ''' Only sets txt_idCal. The data is loaded only when Cargar is clicked.
    ''' </summary>
    Private Sub cbPartidos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPartidos.SelectedIndexChanged
        If cbPartidos.SelectedIndex > -1 Then
            txt_idCal.Text = cbPartidos.SelectedItem.indice
        End If

    End Sub


End Class

' Loads football fixtures, Quiniela rows and per-round match statistics from MySQL through the
' shared ODBC connection odbcMysql, and binds them to the form's DataGridViews. For the 2B
' results, WelrodorLio_Descargar_Datos_Resultados_2B first asks
' Calendario_Comprobar_Jornada_Tabla_2B for the highest round of the current phase, fills the
' round box if it is empty, then queries Calendario either by round or by a date window ending at
' sFechaGrafico. WelrodorLio_Descargar_Datos_Quiniela picks the latest round and hands it to the
' detail query. WelrodorLio_Sacar_Cifras_Jornada builds six totals that
' WelrodorLio_Sacar_Cifras_Jornada_Detalle then enriches with the best and worst other rounds.
Imports System.Data.Odbc
Partial Public Class frmWelrodorLio2024_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills dgv with the fixtures of the competition identified by sComUnico, either for the round
    ''' in txtJor or, when bFecha is set, for the window from two days before sFechaGrafico up to
    ''' it. It then applies the 2B headers and, when bCambiar is set, highlights the first column if
    ''' the shown round is not iJorCLF.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_Resultados_2B(dgv As DataGridView, iCom As Integer, iJorCLF As Short, txtJor As TextBox, sComUnico As String, bCambiar As Boolean, bFecha As Boolean)
        Dim dtsTabla As New DataSet
        Dim iJor As Short
        Dim iNumJor As Integer
        Dim sSQL As String
        Dim iFas As Short
        Dim iFasEncontrada As Short
        Dim iGol1 As Short, iGol2 As Short
        Dim sPartido As String
        Dim sPartido2 As String
        Dim fecha_1 As Date
        Dim fStarDate As String
        Dim fFinalDate As String

        iFas = -1
        iFasEncontrada = -1

        ' Returns the highest round stored for phase idFase2B, -1 when the phase has no rows, or 0
        ' when the lookup query fails.
        iJor = Calendario_Comprobar_Jornada_Tabla_2B(iCom, idFase2B)
        iFas = idFase2B

        If bFecha Then
            ' sFechaGrafico is read as yyyymmdd, and DateSerial normalises a day below 1 into the
            ' previous month: for "20240301", day 1 - 2 = -1 gives 28 Feb 2024.
            fecha_1 = DateSerial(Mid(sFechaGrafico, 1, 4), Mid(sFechaGrafico, 5, 2), Mid(sFechaGrafico, 7, 2) - 2)
            ' Zero padding keeps the start date in the same yyyymmdd shape as Fecha, so the
            ' BETWEEN compares like-for-like strings; "20240228" to "20240301" covers three days
            ' inclusive.
            fStarDate = String.Format("{0:0000}", fecha_1.Year) & String.Format("{0:00}", fecha_1.Month) & String.Format("{0:00}", fecha_1.Day)
            fFinalDate = sFechaGrafico
        Else
            fStarDate = ""
            fFinalDate = ""
        End If

        ' Only an empty box is filled, so a round the user typed is kept; the calendar's highest
        ' round is preferred and iJorCLF is the fallback when that lookup gave -1.
        If txtJor.Text = "" Then
            If iJor <> -1 Then
                txtJor.Text = Trim(iJor)
            Else
                txtJor.Text = Trim(iJorCLF)
            End If
        End If

        ' With no phase found the query falls back to phase 10.
        If iFas = -1 Then iFas = 10

        ' PARTIDO varies by state: '7' appends both scores, '9' and '8' append a tag, '0' appends
        ' the date as dd/mm taken from characters 7-8 and 5-6 of Fecha, and any other state leaves
        ' blank score slots.
        sSQL = "SELECT CASE CAL.idEstado "
        sSQL += "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', resLoc ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , resVis)"
        sSQL += "    WHEN '9' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (APLA)')"
        sSQL += "    WHEN '8' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (SUSP)')"
        sSQL += "    WHEN '0' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (' ,  SUBSTRING(Fecha,7,2) , '/', SUBSTRING(Fecha,5,2), ')')"
        sSQL += "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', ' ' ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , ' ')"
        sSQL += "  END as PARTIDO"
        sSQL += ", CASE CAL.idEstado "
        ' PARTIDO2 shows "Home score - Away score;" for state '7' and blank scores otherwise.
        sSQL += "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' ', resLoc ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , resVis, ';')"
        sSQL += "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '  ', ' ' ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , '; ')"
        sSQL += "  END as PARTIDO2"
        sSQL += ", Grupo as Grupo"
        sSQL += ", Jornada as iJor"
        sSQL += ", CodFase as iFas"
        sSQL += ", Fecha"
        sSQL += ", idCal as idPartido"
        sSQL += ", idLoc"
        sSQL += ", idVis"
        sSQL += ", CAL.idEstado as sEstado"
        sSQL += ", CAL.idCompe as idCompe"
        sSQL += " FROM Calendario CAL"
        sSQL += " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CAL.idCompe"
        ' Each team's alias row is restricted to item type 2 and alias 1; IFNULL in the CASE falls
        ' back to the calendar's own team name when no such alias exists.
        sSQL += " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
        sSQL += "                               AND ALI1.idTipoItem = 2"
        sSQL += "                               AND ALI1.idAlias    = " & Trim(1)
        sSQL += " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
        sSQL += "                               AND ALI2.idTipoItem = 2"
        sSQL += "                               AND ALI2.idAlias    = " & Trim(1)
        ' ODBC placeholders are positional, so the parameters below must be added in the same
        ' order as the question marks appear; their names carry no meaning.
        sSQL += " WHERE idCompeUnico = ?"
        sSQL += "   AND COM.idEstado = 0"
        If bFecha Then
            sSQL += "   AND Fecha BETWEEN ? AND ?"
        Else
            sSQL += "   AND Jornada = ?"
        End If
        ' Phase is appended as a literal because it is a number set above, not user text.
        sSQL += "   AND CodFase = " & Trim(iFas)
        sSQL += " ORDER BY Grupo, Fecha, Hora"

        ' odbcAdapter is a form-level field, so each call here replaces the adapter left by the
        ' previous load.
        odbcAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
        odbcAdapter.SelectCommand.Parameters.AddWithValue("@idCompeUnico", sComUnico)
        If bFecha Then
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@fStarDate", fStarDate)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@fFinalDate", fFinalDate)
        Else
            ' The round goes in as the text box string, so whatever the user typed is what the
            ' query compares against Jornada.
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@Jornada", txtJor.Text)
        End If
        ' On a failed query the grid keeps its previous source and the header and highlight steps
        ' below are skipped.
        Try
            odbcAdapter.Fill(dtsTabla)
            dgv.DataSource = dtsTabla.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        'Poner las cabeceras
        WelrodorLio_Sacar_Cabeceras_Datagrid_RES2B(dgv)

        'Marcar las jornadas correspondientes de la competicion
        dgv.Columns(0).DefaultCellStyle.BackColor = Color.White
        ' Example: iJorCLF 12 with "13" in the box paints the first column pale green; "12" leaves
        ' it white from the reset above.
        If bCambiar Then
            If iJorCLF <> txtJor.Text Then
                dgv.Columns(0).DefaultCellStyle.BackColor = Color.PaleGreen
            End If
        End If


    End Sub

    ''' <summary>
    ''' Finds the round and phase of a calendar row of competition iCom dated exactly sFechaGrafico
    ''' and returns the phase through CodFase; both come back -1 when no row matches.
    ''' </summary>
    Function Calendario_Comprobar_Jornada_Tabla(iCom As Integer, ByRef CodFase As Short) As Short
        Dim sSQL As String
        Dim odbc_tmp As OdbcDataAdapter
        Dim dt_tmp As DataTable
        Dim Codigo_jornada As Short
        Dim CodFase_tmp As Short

        Codigo_jornada = -1
        CodFase_tmp = -1
        ' A query failure exits with this 0 and leaves CodFase untouched, which callers can tell
        ' apart from the -1 "no match".
        Calendario_Comprobar_Jornada_Tabla = 0

        sSQL = "SELECT CodFase, Jornada FROM Calendario"
        sSQL = sSQL & " WHERE idCompe = " & Trim(iCom)
        sSQL = sSQL & "   AND Fecha = ?"

        dt_tmp = New DataTable
        Try
            odbc_tmp = New OdbcDataAdapter(sSQL, odbcMysql)
            odbc_tmp.SelectCommand.Parameters.AddWithValue("@Fecha", sFechaGrafico)
            odbc_tmp.Fill(dt_tmp)
            odbc_tmp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dt_tmp.Rows.Count > 0 Then
            ' Only the first returned row is read when several matches share the date.
            Codigo_jornada = dt_tmp.Rows(0)!Jornada
            CodFase_tmp = dt_tmp.Rows(0)!CodFase
        End If

        dt_tmp = Nothing

        CodFase = CodFase_tmp
        Calendario_Comprobar_Jornada_Tabla = Codigo_jornada

    End Function
    ''' <summary>
    ''' Returns the highest round of competition iCom in phase CodFase; CodFase is only read here.
    ''' </summary>
    Function Calendario_Comprobar_Jornada_Tabla_2B(iCom As Integer, CodFase As Short) As Short
        Dim sSQL As String
        Dim odbc_tmp As OdbcDataAdapter
        Dim dt_tmp As DataTable
        Dim Codigo_jornada As Short

        Codigo_jornada = -1
        Calendario_Comprobar_Jornada_Tabla_2B = 0

        sSQL = "SELECT MAX(Jornada) as Jornada FROM Calendario"
        sSQL = sSQL & " WHERE idCompe = " & Trim(iCom)
        sSQL = sSQL & " AND CodFase = " & Trim(CodFase)
        dt_tmp = New DataTable
        Try
            odbc_tmp = New OdbcDataAdapter(sSQL, odbcMysql)
            odbc_tmp.Fill(dt_tmp)
            odbc_tmp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' MAX over no rows still yields one row holding NULL, so the IsDBNull test is what turns
        ' an empty phase into -1.
        If dt_tmp.Rows.Count > 0 AndAlso Not IsDBNull(dt_tmp.Rows(0)!Jornada) Then
            Codigo_jornada = dt_tmp.Rows(0)!Jornada
        End If

        dt_tmp = Nothing

        Calendario_Comprobar_Jornada_Tabla_2B = Codigo_jornada

    End Function
    ''' <summary>
    ''' Looks up the highest round with state 7 among active competitions whose unique id is 10001,
    ''' writes it and its competition into the two text boxes, and loads that round's rows into dgv.
    ''' </summary>
    Sub WelrodorLio_Descargar_Datos_Quiniela(dgv As DataGridView, txt_Com As TextBox, txtJor As TextBox)
        Dim sSQL As String
        Dim dt_tmpQ As DataTable
        Dim odbc_tmpQ As OdbcDataAdapter

        sSQL = "SELECT MAX(JornadaQuiniela) as Jornada, COM.idCompe as idCompe"
        sSQL += " FROM Quiniela_Calendario QUI"
        sSQL += " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = QUI.idCompeQuiniela"
        sSQL += " WHERE COM.idCompeUnico = 10001"
        sSQL += "   AND COM.idEstado = 0"
        sSQL += "   AND QUI.idEstado = 7"

        dt_tmpQ = New DataTable
        Try

            odbc_tmpQ = New OdbcDataAdapter(sSQL, odbcMysql)
            odbc_tmpQ.Fill(dt_tmpQ)
            odbc_tmpQ.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dt_tmpQ.Rows.Count > 0 Then
            'Si hay quiniela para esta jornada --> hay que descargar el partido utilizando la query y procediendo a cargar el datagrid
            If Not IsDBNull(dt_tmpQ.Rows(0)!Jornada) Then
                txtJor.Text = Trim(dt_tmpQ.Rows(0)!Jornada)
                txt_Com.Text = Trim(dt_tmpQ.Rows(0)!idCompe)
                ' The row values are passed as objects and converted implicitly to the Integer and
                ' Short parameters.
                WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgv, dt_tmpQ.Rows(0)!idCompe, dt_tmpQ.Rows(0)!Jornada)
            Else
                txtJor.Text = "1"
                txt_Com.Text = "10018"
                'Si no hay datos para esta jornada --> jornada 1 y copa del rey
                WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgv, txt_Com.Text, CInt(txtJor.Text))
            End If

        End If

        dt_tmpQ = Nothing

    End Sub

    ''' <summary>
    ''' Loads the Quiniela rows of one competition and round in Orden order, splitting the sign into
    ''' three columns for 1, X and 2.
    ''' </summary>
    Sub WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgv As DataGridView, iCom As Integer, iJor As Short)
        Dim dtsTabla As New DataSet
        Dim sSQL As String

        sSQL = "SELECT QUI.Orden as ORDEN"
        sSQL += ", CONCAT(IFNULL(LOC.nbEquipo, ''), '-', IFNULL(VIS.nbEquipo,'')) as PARTIDO"
        ' A single sign lands only in its own column; any other value is split by position, so
        ' "1X" gives SIGNO1 "1", SIGNOX "X", SIGNO2 "".
        sSQL += ", CASE Signo "
        sSQL += "    WHEN '1' THEN Signo"
        sSQL += "    WHEN 'X' THEN ''"
        sSQL += "    WHEN '2' THEN ''"
        sSQL += "    ELSE  SUBSTRING(Signo,1,1)"
        sSQL += "  END as SIGNO1"
        sSQL += ", CASE Signo "
        sSQL += "    WHEN '1' THEN ''"
        sSQL += "    WHEN 'X' THEN Signo"
        sSQL += "    WHEN '2' THEN ''"
        sSQL += "    ELSE  SUBSTRING(Signo,2,1)"
        sSQL += "  END as SIGNOX"
        sSQL += ", CASE Signo "
        sSQL += "    WHEN '1' THEN ''"
        sSQL += "    WHEN 'X' THEN ''"
        sSQL += "    WHEN '2' THEN Signo"
        sSQL += "    ELSE  SUBSTRING(Signo,3,1)"
        sSQL += "  END as SIGNO2"
        sSQL += " FROM Quiniela_Calendario QUI"
        sSQL += " LEFT OUTER JOIN Quiniela_Equipos LOC ON LOC.idEquipo = QUI.idLoc"
        sSQL += " LEFT OUTER JOIN Quiniela_Equipos VIS ON VIS.idEquipo = QUI.idVis"
        ' Both filters are numeric parameters, so they are concatenated rather than bound.
        sSQL += " WHERE idCompeQuiniela = " & Trim(iCom)
        sSQL += "   AND JornadaQuiniela = " & Trim(iJor)
        sSQL += " ORDER BY QUI.Orden"

        'CREAR UN ADAPTADOR CON LA SELECT Y LA CONEXION
        odbcAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
        'USAR EL  ADAPTADOR EN EL DATASET
        Try
            odbcAdapter.Fill(dtsTabla)
            dgv.DataSource = dtsTabla.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Returns six entries, idAccion 1 to 6, with the totals of goals, shots, fouls, yellow cards,
    ''' red cards and penalties for round iJor. The max and min of the other rounds are then filled
    ''' in per entry. Nothing is returned if the totals query fails.
    ''' </summary>
    Function WelrodorLio_Sacar_Cifras_Jornada(iCom As Integer, iTem As Integer, iJor As Short) As List(Of lista_datos_Cifras)
        Dim listaResultado As New List(Of lista_datos_Cifras)
        Dim sSQL As String
        Dim odbcResul_tmp As OdbcDataAdapter
        Dim dtsResul_tmp As DataTable

        WelrodorLio_Sacar_Cifras_Jornada = Nothing

        '1. DESCARGAR EL TOTAL DE DATOS
        sSQL = "SELECT IFNULL(SUM(GolesMarcados_1P+GolesMarcados_2P),0) as goles"
        sSQL += ", IFNULL(SUM(RematesRealizados),0)                as Remates"
        sSQL += ", IFNULL(SUM(FaltasCometidas),0)                  as Faltas"
        sSQL += ", IFNULL(SUM(TarjetasAmarillas),0)                as Amarillas"
        sSQL += ", IFNULL(SUM(TarjetasRojas),0)                    as Rojas"
        sSQL += ", IFNULL(SUM(PenaltisFavor_Lanzados),0)           as Penaltis"
        sSQL += " FROM PartidosFutbol"
        sSQL += " WHERE idCompeElvitra  = " & Trim(iCom)
        sSQL += "   AND idSeasonElvitra = " & Trim(iTem)
        sSQL += "   AND Jornada = " & Trim(iJor)

        dtsResul_tmp = New DataTable
        Try
            odbcResul_tmp = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcResul_tmp.Fill(dtsResul_tmp)
            odbcResul_tmp.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dtsResul_tmp.Rows.Count > 0 Then
            ' The query aliases the column as "goles"; DataRow lookup by name ignores case, so
            ' !Goles still finds it.
            listaResultado.Add(New lista_datos_Cifras With {.idAccion = 1, .nbAccion = "Goles", .TOTAL = dtsResul_tmp.Rows(0)!Goles})
            listaResultado.Add(New lista_datos_Cifras With {.idAccion = 2, .nbAccion = "Remates", .TOTAL = dtsResul_tmp.Rows(0)!Remates})
            listaResultado.Add(New lista_datos_Cifras With {.idAccion = 3, .nbAccion = "Faltas", .TOTAL = dtsResul_tmp.Rows(0)!Faltas})
            listaResultado.Add(New lista_datos_Cifras With {.idAccion = 4, .nbAccion = "Amarillas", .TOTAL = dtsResul_tmp.Rows(0)!Amarillas})
            listaResultado.Add(New lista_datos_Cifras With {.idAccion = 5, .nbAccion = "Rojas", .TOTAL = dtsResul_tmp.Rows(0)!Rojas})
            listaResultado.Add(New lista_datos_Cifras With {.idAccion = 6, .nbAccion = "Penaltis", .TOTAL = dtsResul_tmp.Rows(0)!Penaltis})
        End If
        dtsResul_tmp = Nothing

        '2. DESCARGAR EL MAX Y EL MINIMO DE CADA COLECTIVO
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "GolesMarcados_1P+GolesMarcados_2P", 1, listaResultado)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "RematesRealizados", 2, listaResultado)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "FaltasCometidas", 3, listaResultado)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "TarjetasAmarillas", 4, listaResultado)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "TarjetasRojas", 5, listaResultado)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "PenaltisFavor_Lanzados", 6, listaResultado)

        'Devolver la lista con todos los valores
        WelrodorLio_Sacar_Cifras_Jornada = listaResultado

    End Function
    ''' <summary>
    ''' Runs two grouped queries over the other rounds of the same competition and season, one
    ''' sorted by total descending and one ascending. The top row of each sets MAX_TOTAL/MAX_JOR and
    ''' MIN_TOTAL/MIN_JOR on the list entries whose idAccion equals iAccion.
    ''' </summary>
    Sub WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom As Integer, iTem As Integer, iJor As Short, sCampo As String, iAccion As Short, ByRef lista As List(Of lista_datos_Cifras))
        Dim sSQL As String
        Dim dtsMaximo As DataTable
        Dim DoMaxi As OdbcDataAdapter

        sSQL = "SELECT Jornada, SUM(" & sCampo & ") as Total"
        sSQL += " FROM PartidosFutbol"
        sSQL += " WHERE idCompeElvitra  = " & Trim(iCom)
        sSQL += "   AND idSeasonElvitra = " & Trim(iTem)
        ' The current round is excluded so it is compared only against the others; ORDER BY 2
        ' sorts on the Total column. Example: other rounds 5 = 30 and 6 = 22 give max 30 in round
        ' 5.
        sSQL += "   AND Jornada <> " & Trim(iJor)
        sSQL += " GROUP BY Jornada"
        sSQL += " ORDER BY 2 DESC"
        sSQL += " LIMIT 1"
        dtsMaximo = New DataTable
        Try
            DoMaxi = New OdbcDataAdapter(sSQL, odbcMysql)
            DoMaxi.Fill(dtsMaximo)
            DoMaxi.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            ' A failure here also skips the minimum query below.
            Exit Sub
        End Try
        ' With no other rounds recorded, the entry keeps its default max fields.
        If dtsMaximo.Rows.Count > 0 Then
            Dim LineasListaResultado = From reslist In lista Where reslist.idAccion = iAccion Select reslist

            For Each ResuCampos In LineasListaResultado
                ResuCampos.MAX_TOTAL = dtsMaximo.Rows(0)!Total
                ResuCampos.MAX_JOR = dtsMaximo.Rows(0)!Jornada
            Next
        End If

        dtsMaximo = Nothing
        sSQL = "SELECT Jornada, SUM(" & sCampo & ") as Total"
        sSQL += " FROM PartidosFutbol"
        sSQL += " WHERE idCompeElvitra  = " & Trim(iCom)
        sSQL += "   AND idSeasonElvitra = " & Trim(iTem)
        sSQL += "   AND Jornada <> " & Trim(iJor)
        sSQL += " GROUP BY Jornada"
        ' Ascending order with LIMIT 1 picks the lowest round total; in the example above that is
        ' 22 in round 6.
        sSQL += " ORDER BY 2"
        sSQL += " LIMIT 1"
        dtsMaximo = New DataTable
        Try
            DoMaxi = New OdbcDataAdapter(sSQL, odbcMysql)
            DoMaxi.Fill(dtsMaximo)
            DoMaxi.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dtsMaximo.Rows.Count > 0 Then
            Dim LineasListaResultado = From reslist In lista Where reslist.idAccion = iAccion Select reslist
            For Each ResuCampos In LineasListaResultado
                ResuCampos.MIN_TOTAL = dtsMaximo.Rows(0)!Total
                ResuCampos.MIN_JOR = dtsMaximo.Rows(0)!Jornada
            Next

        End If

        dtsMaximo = Nothing

    End Sub
    ''' <summary>
    ''' Passes each 2B group box with its standings and results grids to Reorganizar_Controles_2b.
    ''' </summary>
    Sub Reorganizar_Controles()

        Reorganizar_Controles_2b(GroupBoxRES2b1, dgvCLF2B1, dgvRES2B1)
        Reorganizar_Controles_2b(GroupBoxRES2b2, dgvCLF2B2, dgvRES2B2)

    End Sub
    ''' <summary>
    ''' Sizes each grid to its header plus rows times the first row's height, so all rows show
    ''' without scrolling. Example: header 23 and 10 rows of 22 gives a standings height of 23 + 220
    ''' + 20 = 263. The standings grid needs at least one row, because Rows(0) is read
    ''' unconditionally.
    ''' </summary>
    Sub Reorganizar_Controles_2(dgvCLF As DataGridView, dgvRES As DataGridView, dgvPRO As DataGridView)

        Dim iAdd As Short

        iAdd = 20

        dgvCLF.Height = dgvCLF.ColumnHeadersHeight + dgvCLF.RowCount * dgvCLF.Rows(0).Height + iAdd

        If dgvRES.RowCount > 0 Then
            dgvRES.Height = dgvRES.ColumnHeadersHeight + dgvRES.RowCount * (dgvRES.Rows(0).Height)
        Else
            ' An empty results grid gets a fixed 165 below its header instead of collapsing to the
            ' header alone.
            dgvRES.Height = dgvRES.ColumnHeadersHeight + 165
        End If

        ' An empty fixtures grid keeps its current height.
        If dgvPRO.RowCount > 0 Then
            dgvPRO.Height = dgvPRO.ColumnHeadersHeight + dgvPRO.RowCount * (dgvPRO.Rows(0).Height)
        End If


    End Sub
    Sub Reorganizar_Controles_2b(groupBox As GroupBox, dgvCLF As DataGridView, dgvRES As DataGridView)

    End Sub

    ''' <summary>
    ''' Loads the results of the round in txt_Jor1 for phase txt_FasCLF1 into dgvRES1, sets its
    ''' headers, then loads the round's matches for competition 23 and the season in
    ''' txt_idSeasonElvitra.
    ''' </summary>
    Private Sub btn_Res1_Click(sender As Object, e As EventArgs) Handles btn_Res1.Click

        ' The wait cursor stays on through the database calls and is restored at the end; an
        ' exception in between would leave it set.
        Cursor = Cursors.WaitCursor

        'Descargar partido
        Rellenar_Resultados(dgvRES1, txt_Jor1.Text, txt_FasCLF1.Text, 1)

        'Poner las cabeceras
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvRES1, False)

        'Rellenar montante
        WelrodorLio_Descargar_Partidos_Jornada(23, txt_idSeasonElvitra.Text)

        Dim sListaJugadorResult = From reslist In lista_Jugadores_F15 Select reslist

        For Each ResuTEMP In sListaJugadorResult
        Next

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same as the results button but loads the next round from txt_ProxJor1 into dgvPRO1.
    ''' </summary>
    Private Sub btn_Prox1_Click(sender As Object, e As EventArgs) Handles btn_Prox1.Click

        'Descargar partido
        Rellenar_Resultados(dgvPRO1, txt_ProxJor1.Text, txt_FasCLF1.Text, 1)

        'Poner las cabeceras
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvPRO1, False)


    End Sub

    ''' <summary>
    ''' Loads the round in txt_Jor2 for phase txt_FasCLF2 into dgvRES2 as competition 2, then sets
    ''' its headers.
    ''' </summary>
    Private Sub btn_Res2_Click(sender As Object, e As EventArgs) Handles btn_Res2.Click

        'Descargar partido
        Rellenar_Resultados(dgvRES2, txt_Jor2.Text, txt_FasCLF2.Text, 2)
        'Poner las cabeceras
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvRES2, False)

    End Sub

End Class

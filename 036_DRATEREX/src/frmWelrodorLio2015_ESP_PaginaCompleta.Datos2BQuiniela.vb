' Loads grid data from a database over ODBC: a standings table, the results or fixtures of a
' matchday, a quiniela matchday, and per-matchday totals.
' WelrodorLio_Descargar_Datos_Clasificacion_2B finds a competition's lowest phase and latest
' standings matchday. It leaves the phase in idFase2B and the classification type in idTipoClf2B.
' WelrodorLio_Descargar_Datos_Resultados_2B reads idFase2B, so it depends on the standings load
' running first. The quiniela loader finds the latest matchday and passes it to its detail method.
' Any failed query shows a message box and ends the method early.
Partial Public Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the textboxes and the grid only when a phase and a positive matchday are found.
    ''' Otherwise the controls keep their previous contents, and only the two phase fields are
    ''' changed.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_Clasificacion_2B(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, txtJor As TextBox, sComUnico As String)
        Dim dsdatos As New DataSet
        Dim sqltmp As String
        ' Both fields are reset before any query. A failed or empty lookup therefore leaves type 0
        ' and phase -1, rather than values from an earlier competition.
        idTipoClf2B = 0
        idFase2B = -1
        Dim iJorClf As Integer = -1
        ' With aggregates and no GROUP BY, the query returns a single row even when nothing
        ' matches. In that case CodFase comes back NULL, which is why the DBNull test below is
        ' needed.
        sqltmp = "SELECT MIN(CodFase) as CodFase, MAX(Jornada) as Jornada, CLF.idCompe as idCompe, COM.idTipoClasificacion as idTipoClasificacion"
        sqltmp = sqltmp & " FROM Clasificacion CLF"
        sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
        sqltmp = sqltmp & " WHERE COM.idCompeUnico = ?"
        sqltmp = sqltmp & "   AND COM.idEstado = 0"
        Dim sdatos As New DataTable
        Dim sAdapt As Data.Odbc.OdbcDataAdapter
        Dim iCom As Integer
        Try
            sAdapt = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            ' ODBC binds "?" placeholders by position, so this single parameter fills the
            ' idCompeUnico test.
            sAdapt.SelectCommand.Parameters.AddWithValue("?", sComUnico)
            sAdapt.Fill(sdatos)
            sAdapt.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' When no row qualifies, iCom stays 0 and idFase2B stays -1. The next query then runs with
        ' those values and finds no matchday, so the guard further down skips the grid.
        If sdatos.Rows.Count > 0 AndAlso Not IsDBNull(sdatos.Rows(0)("CodFase")) Then
            idFase2B = sdatos.Rows(0)("CodFase")
            idTipoClf2B = sdatos.Rows(0)("idTipoClasificacion")
            iCom = sdatos.Rows(0)("idCompe")
        End If
        sdatos = Nothing
        ' The first query's MAX(Jornada) spans every phase. This query narrows the latest matchday
        ' to the chosen phase only.
        sqltmp = "SELECT MAX(Jornada) as Jornada FROM Clasificacion WHERE idCompe = " & Trim(iCom) & " AND CodFase = " & Trim(idFase2B)
        sdatos = New DataTable
        Try
            sAdapt = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            sAdapt.Fill(sdatos)
            sAdapt.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If sdatos.Rows.Count > 0 AndAlso Not IsDBNull(sdatos.Rows(0)("Jornada")) Then
            iJorClf = sdatos.Rows(0)("Jornada")
        End If
        sdatos = Nothing
        ' Example: phase 0 and matchday 12 pass this test. Phase -1, or a matchday still at -1,
        ' skips the grid fill and the header setup.
        If idFase2B > -1 And iJorClf > 0 Then
            txtJor.Text = Trim(iJorClf)
            txtCom.Text = Trim(iCom)
            txtJorCLF.Text = Trim(iJorClf)
            sqltmp = "SELECT Puesto as PTO"
            ' Prefers the team's alias row and falls back to the team name when no alias row
            ' joins.
            sqltmp = sqltmp & ", IFNULL(ALI.nbAlias,EQU.nbEquipo) as EQU"
            sqltmp = sqltmp & ", NPuntos            as PUN"
            sqltmp = sqltmp & ", NPartidosJugados         as PJ"
            sqltmp = sqltmp & ", NPartidosGanados         as PG"
            sqltmp = sqltmp & ", NPartidosEmpatados         as PE"
            sqltmp = sqltmp & ", NPartidosPerdidos         as PP"
            sqltmp = sqltmp & ", NGolesAFavor         as GF"
            sqltmp = sqltmp & ", NGolesEnContra         as GC"
            sqltmp = sqltmp & ", NPuntosCasa            as PUNC"
            sqltmp = sqltmp & ", NPartidosJugadosCasa         as PJC"
            sqltmp = sqltmp & ", NPartidosGanadosCasa         as PGC"
            sqltmp = sqltmp & ", NPartidosEmpatadosCasa         as PEC"
            sqltmp = sqltmp & ", NPartidosPerdidosCasa         as PPC"
            sqltmp = sqltmp & ", NGolesAFavorCasa         as GFC"
            sqltmp = sqltmp & ", NGolesEnContraCasa         as GCC"
            sqltmp = sqltmp & ", NPuntosFuera            as PUNF"
            sqltmp = sqltmp & ", NPartidosJugadosFuera         as PJF"
            sqltmp = sqltmp & ", NPartidosGanadosFuera         as PGF"
            sqltmp = sqltmp & ", NPartidosEmpatadosFuera         as PEF"
            sqltmp = sqltmp & ", NPartidosPerdidosFuera         as PPF"
            sqltmp = sqltmp & ", NGolesAFavorFuera         as GFF"
            sqltmp = sqltmp & ", NGolesEnContraFuera         as GCF"
            sqltmp = sqltmp & ", CLF.idEquipo"
            sqltmp = sqltmp & ", Jornada"
            sqltmp = sqltmp & ", CLF.Grupo as GRUPO"
            sqltmp = sqltmp & ", '' as PCOC"
            sqltmp = sqltmp & " FROM Clasificacion CLF"
            sqltmp = sqltmp & " LEFT OUTER JOIN Equipos EQU  ON EQU.idEquipo = CLF.idEquipo"
            sqltmp = sqltmp & " LEFT OUTER JOIN Alias     ALI  ON ALI.idItem = CLF.idEquipo"
            sqltmp = sqltmp & "                               AND ALI.idTipoItem = 2"
            ' Trim(1) turns the number into the text "1" before it is concatenated into the SQL.
            sqltmp = sqltmp & "                               AND ALI.idAlias    = " & Trim(1)
            sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
            sqltmp = sqltmp & "   AND Jornada = " & Trim(iJorClf)
            sqltmp = sqltmp & "   AND CodFase = " & Trim(idFase2B)
            ' Rows come out grouped, and each group is in position order, so multi-group
            ' competitions list their tables one after another.
            sqltmp = sqltmp & " ORDER BY Grupo, Puesto"
            ' Replaces the form-level odbcAdapter on each call. The results and quiniela methods
            ' reuse the same field.
            odbcAdapter = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            Try
                odbcAdapter.Fill(dsdatos)
                ' ArreglarPuntos2B runs on the filled table before it is bound, so the grid shows
                ' the table as that routine leaves it.
                ArreglarPuntos2B(dsdatos.Tables(0))
                dgv.DataSource = dsdatos.Tables(0).DefaultView
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            ' Header setup is reached only after a successful fill, because the Catch exits first.
            ' It receives the matchday just written to txtJor.
            DRATEREX.WelrodorLio_Sacar_Cabeceras_Datagrid_CLF2B(dgv, txtJor.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Shows either one matchday, or every match dated from two days before sFechaGrafico up to
    ''' that date when bFecha is True. The phase comes from the last standings load.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_Resultados_2B(dgv As DataGridView, iCom As Integer, iJorCLF As Short, txtJor As TextBox, sComUnico As String, bCambiar As Boolean, bFecha As Boolean)
        Dim dsdatos As New DataSet
        Dim iJorCAL As Short = 0
        Dim CodFase As Short = -1
        ' Reads the phase left in idFase2B by WelrodorLio_Descargar_Datos_Clasificacion_2B, so that
        ' call must run first. Before any call the field is 0. After a classification fetch that
        ' found nothing it is -1, which becomes phase 10 below. The query returns 0 if it fails,
        ' which is not caught by the -1 test.
        iJorCAL = Calendario_Comprobar_Jornada_Tabla_2B(iCom, idFase2B)
        CodFase = idFase2B
        Dim sFECHA_MIN As String
        Dim sFECHA_MAX As String
        If bFecha Then
            ' DateSerial rolls an out-of-range day back into the previous month. Example:
            ' sFechaGrafico "20150301" gives DateSerial(2015, 3, -1), which is 27 Feb 2015, so
            ' sFECHA_MIN is "20150227".
            Dim dFecha As Date = DateSerial(Mid(sFechaGrafico, 1, 4), Mid(sFechaGrafico, 5, 2), Mid(sFechaGrafico, 7, 2) - 2)
            ' Zero-padded yyyymmdd text compares in date order, which lets the text BETWEEN filter
            ' below work on Fecha.
            sFECHA_MIN = String.Format("{0:0000}", dFecha.Year) & String.Format("{0:00}", dFecha.Month) + String.Format("{0:00}", dFecha.Day)
            sFECHA_MAX = sFechaGrafico
        Else
            sFECHA_MIN = ""
            sFECHA_MAX = ""
        End If


        ' Only an empty box is filled. A matchday the user typed is kept. The calendar's latest
        ' matchday wins unless the lookup gave -1, in which case the standings matchday is used.
        If txtJor.Text = "" Then
            If iJorCAL <> -1 Then
                txtJor.Text = Trim(iJorCAL)
            Else
                txtJor.Text = Trim(iJorCLF)
            End If
        End If
        ' The calendar lookup above has already run with the unadjusted value. Only the results
        ' query uses the substituted phase.
        If CodFase = -1 Then
            CodFase = 10
        End If
        Dim sqltmp As String
        ' Example: state '7', no aliases, teams A and B, score 2-1 gives "A, 2; B, 1". State '0'
        ' with Fecha "20150301" gives "A; B (01/03)". Any state not listed shows blank score
        ' slots.
        sqltmp = "SELECT CASE CAL.idEstado "
        sqltmp = sqltmp & "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', resLoc ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , resVis)"
        sqltmp = sqltmp & "    WHEN '9' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (APLA)')"
        sqltmp = sqltmp & "    WHEN '8' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (SUSP)')"
        sqltmp = sqltmp & "    WHEN '0' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (' ,  SUBSTRING(Fecha,7,2) , '/', SUBSTRING(Fecha,5,2), ')')"
        sqltmp = sqltmp & "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', ' ' ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , ' ')"
        sqltmp = sqltmp & "  END as PARTIDO"
        sqltmp = sqltmp & ", CASE CAL.idEstado "
        ' Builds a second display form. The same '7' example gives "A 2 - B 1;". Every other state
        ' gives the two names with blank scores.
        sqltmp = sqltmp & "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' ', resLoc ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , resVis, ';')"
        sqltmp = sqltmp & "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '  ', ' ' ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , '; ')"
        sqltmp = sqltmp & "  END as PARTIDO2"
        sqltmp = sqltmp & ", Grupo as Grupo"
        sqltmp = sqltmp & ", Jornada as iJor"
        sqltmp = sqltmp & ", CodFase as iFas"
        sqltmp = sqltmp & ", Fecha"
        sqltmp = sqltmp & ", idCal as idPartido"
        sqltmp = sqltmp & ", idLoc"
        sqltmp = sqltmp & ", idVis"
        sqltmp = sqltmp & ", CAL.idEstado as sEstado"
        sqltmp = sqltmp & ", CAL.idCompe as idCompe"
        sqltmp = sqltmp & " FROM Calendario CAL"
        sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CAL.idCompe"
        sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
        sqltmp = sqltmp & "                               AND ALI1.idTipoItem = 2"
        sqltmp = sqltmp & "                               AND ALI1.idAlias    = " & Trim(1)
        sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
        sqltmp = sqltmp & "                               AND ALI2.idTipoItem = 2"
        sqltmp = sqltmp & "                               AND ALI2.idAlias    = " & Trim(1)
        ' Placeholder order is idCompeUnico first, then either the two dates or the matchday. The
        ' AddWithValue calls below must follow that same order.
        sqltmp = sqltmp & " WHERE idCompeUnico = ?"
        sqltmp = sqltmp & "   AND COM.idEstado = 0"
        If bFecha Then
            sqltmp = sqltmp & "   AND Fecha BETWEEN ? AND ?"
        Else
            sqltmp = sqltmp & "   AND Jornada = ?"
        End If

        sqltmp = sqltmp & "   AND CodFase = " & Trim(CodFase)
        ' Within each group, matches are listed by date and then by kick-off time.
        sqltmp = sqltmp & " ORDER BY Grupo, Fecha, Hora"
        odbcAdapter = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
        odbcAdapter.SelectCommand.Parameters.AddWithValue("?", sComUnico)
        If bFecha Then
            odbcAdapter.SelectCommand.Parameters.AddWithValue("?", sFECHA_MIN)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("?", sFECHA_MAX)
        Else
            odbcAdapter.SelectCommand.Parameters.AddWithValue("?", txtJor.Text)
        End If
        Try
            odbcAdapter.Fill(dsdatos)
            dgv.DataSource = dsdatos.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        DRATEREX.WelrodorLio_Sacar_Cabeceras_Datagrid_RES2B(dgv)


        ' Resets the first column to white on every call, so a highlight from an earlier call does
        ' not carry over.
        dgv.Columns(0).DefaultCellStyle.BackColor = System.Drawing.Color.White

        If bCambiar Then
            ' In change mode, the first column turns pale green when the matchday shown differs
            ' from the standings matchday.
            If iJorCLF <> txtJor.Text Then
                dgv.Columns(0).DefaultCellStyle.BackColor = System.Drawing.Color.PaleGreen
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the matchday of the first calendar row dated sFechaGrafico for the competition, and
    ''' returns that row's phase through CodFase. With no row, both are -1. On a query error the
    ''' function returns 0 and leaves CodFase unchanged.
    ''' </summary>
    Function Calendario_Comprobar_Jornada_Tabla(iCom As Integer, ByRef CodFase As Short) As Short
        Calendario_Comprobar_Jornada_Tabla = 0
        Dim sqltmp As String
        Dim iJornada As Short = -1
        Dim iCodFase As Short = -1
        sqltmp = "SELECT CodFase, Jornada FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
        sqltmp = sqltmp & "   AND Fecha = ?"
        Dim sdatos As New DataTable
        Dim sAdapt As Data.Odbc.OdbcDataAdapter
        Try
            sAdapt = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            sAdapt.SelectCommand.Parameters.AddWithValue("?", sFechaGrafico)
            sAdapt.Fill(sdatos)
            sAdapt.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If sdatos.Rows.Count > 0 Then
            iJornada = sdatos.Rows(0)("Jornada")
            iCodFase = sdatos.Rows(0)("CodFase")
        End If
        sdatos = Nothing
        CodFase = iCodFase
        Calendario_Comprobar_Jornada_Tabla = iJornada
    End Function
    ''' <summary>
    ''' CodFase is passed ByVal, so the caller's phase is only read. The result is the highest
    ''' calendar matchday in that phase, -1 when none exists or the maximum is NULL, and 0 when the
    ''' query fails.
    ''' </summary>
    Function Calendario_Comprobar_Jornada_Tabla_2B(iCom As Integer, CodFase As Short) As Short
        Calendario_Comprobar_Jornada_Tabla_2B = 0
        Dim sqltmp As String
        Dim iJornada As Short = -1
        sqltmp = "SELECT MAX(Jornada) as Jornada FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
        sqltmp = sqltmp & " AND CodFase = " & Trim(CodFase)
        Dim sdatos As New DataTable
        Dim sAdapt As Data.Odbc.OdbcDataAdapter
        Try
            sAdapt = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            sAdapt.Fill(sdatos)
            sAdapt.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If sdatos.Rows.Count > 0 AndAlso Not IsDBNull(sdatos.Rows(0)("Jornada")) Then
            iJornada = sdatos.Rows(0)("Jornada")
        End If
        sdatos = Nothing
        Calendario_Comprobar_Jornada_Tabla_2B = iJornada
    End Function


    Public Sub WelrodorLio_Descargar_Datos_Quiniela(dgv As DataGridView, txt_Com As TextBox, txtJor As TextBox)
        ' The aggregate without GROUP BY always yields one row. Jornada is NULL when no calendar
        ' row passes the filters, which sends the code to the fixed defaults below.
        Dim sqltmp As String = "SELECT MAX(JornadaQuiniela) as Jornada, COM.idCompe as idCompe"
        sqltmp = sqltmp & " FROM Quiniela_Calendario QUI"
        sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = QUI.idCompeQuiniela"
        sqltmp = sqltmp & " WHERE COM.idCompeUnico = 10001"
        sqltmp = sqltmp & "   AND COM.idEstado = 0"
        ' Only quiniela calendar rows in state 7 count toward the latest matchday.
        sqltmp = sqltmp & "   AND QUI.idEstado = 7"
        Dim sdatos As New DataTable
        Dim sAdapt As Data.Odbc.OdbcDataAdapter
        Try
            sAdapt = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            sAdapt.Fill(sdatos)
            sAdapt.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If sdatos.Rows.Count > 0 Then

            If Not IsDBNull(sdatos.Rows(0)("Jornada")) Then
                txtJor.Text = Trim(sdatos.Rows(0)("Jornada"))
                txt_Com.Text = Trim(sdatos.Rows(0)("idCompe"))

                ' The textboxes are set before the detail call, so they show the competition and
                ' matchday even if the detail query fails.
                WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgv, sdatos.Rows(0)("idCompe"), sdatos.Rows(0)("Jornada"))

            Else
                txtJor.Text = "1"
                txt_Com.Text = "10018"
                ' The competition text is converted implicitly to the Integer parameter, so the
                ' fallback loads competition 10018, matchday 1.
                WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgv, txt_Com.Text, CInt(txtJor.Text))

            End If
        End If
        sdatos = Nothing
    End Sub
    ''' <summary>
    ''' Lists one quiniela matchday in Orden sequence. The Signo value is split across three columns
    ''' so that each sign appears in its own column.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_Quiniela_Detalle(dgv As DataGridView, iCom As Integer, iJor As Short)
        Dim dsdatos As New DataSet
        Dim sqltmp As String
        sqltmp = "SELECT QUI.Orden as ORDEN"
        ' Missing teams become empty text, so an unmatched side shows as "A-" rather than making
        ' the whole PARTIDO NULL.
        sqltmp = sqltmp & ", CONCAT(IFNULL(LOC.nbEquipo, ''), '-', IFNULL(VIS.nbEquipo,'')) as PARTIDO"
        ' A single '1', 'X' or '2' goes only into its own column. Any other value is split by
        ' position: the first character goes to SIGNO1, the second to SIGNOX and the third to
        ' SIGNO2. Example: "1 2" gives "1", " " and "2".
        sqltmp = sqltmp & ", CASE Signo "
        sqltmp = sqltmp & "    WHEN '1' THEN Signo"
        sqltmp = sqltmp & "    WHEN 'X' THEN ''"
        sqltmp = sqltmp & "    WHEN '2' THEN ''"
        sqltmp = sqltmp & "    ELSE  SUBSTRING(Signo,1,1)"
        sqltmp = sqltmp & "  END as SIGNO1"
        sqltmp = sqltmp & ", CASE Signo "
        sqltmp = sqltmp & "    WHEN '1' THEN ''"
        sqltmp = sqltmp & "    WHEN 'X' THEN Signo"
        sqltmp = sqltmp & "    WHEN '2' THEN ''"
        sqltmp = sqltmp & "    ELSE  SUBSTRING(Signo,2,1)"
        sqltmp = sqltmp & "  END as SIGNOX"
        sqltmp = sqltmp & ", CASE Signo "
        sqltmp = sqltmp & "    WHEN '1' THEN ''"
        sqltmp = sqltmp & "    WHEN 'X' THEN ''"
        sqltmp = sqltmp & "    WHEN '2' THEN Signo"
        sqltmp = sqltmp & "    ELSE  SUBSTRING(Signo,3,1)"
        sqltmp = sqltmp & "  END as SIGNO2"

        sqltmp = sqltmp & " FROM Quiniela_Calendario QUI"
        sqltmp = sqltmp & " LEFT OUTER JOIN Quiniela_Equipos LOC ON LOC.idEquipo = QUI.idLoc"
        sqltmp = sqltmp & " LEFT OUTER JOIN Quiniela_Equipos VIS ON VIS.idEquipo = QUI.idVis"
        sqltmp = sqltmp & " WHERE idCompeQuiniela = " & Trim(iCom)
        sqltmp = sqltmp & "   AND JornadaQuiniela = " & Trim(iJor)
        sqltmp = sqltmp & " ORDER BY QUI.Orden"
        odbcAdapter = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
        Try
            odbcAdapter.Fill(dsdatos)
            dgv.DataSource = dsdatos.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns six totals for one competition, season and matchday, with idAccion 1 to 6. On a
    ''' query error it returns Nothing rather than an empty list.
    ''' </summary>
    Public Function WelrodorLio_Sacar_Cifras_Jornada(iCom As Integer, iTem As Integer, iJor As Short) As List(Of lista_datos_Cifras)
        Dim datosRETORNO As New List(Of lista_datos_Cifras)
        WelrodorLio_Sacar_Cifras_Jornada = Nothing
        ' IFNULL around each SUM turns a matchday with no rows into zeros instead of NULLs. Goals
        ' add both halves per row before summing.
        Dim sqltmp As String = "SELECT IFNULL(SUM(GolesMarcados_1P+GolesMarcados_2P),0) as goles"
        sqltmp = sqltmp & ", IFNULL(SUM(RematesRealizados),0)                as Remates"
        sqltmp = sqltmp & ", IFNULL(SUM(FaltasCometidas),0)                  as Faltas"
        sqltmp = sqltmp & ", IFNULL(SUM(TarjetasAmarillas),0)                as Amarillas"
        sqltmp = sqltmp & ", IFNULL(SUM(TarjetasRojas),0)                    as Rojas"
        sqltmp = sqltmp & ", IFNULL(SUM(PenaltisFavor_Lanzados),0)           as Penaltis"
        sqltmp = sqltmp & " FROM PartidosFutbol"
        sqltmp = sqltmp & " WHERE idCompeElvitra  = " & Trim(iCom)
        sqltmp = sqltmp & "   AND idSeasonElvitra = " & Trim(iTem)
        sqltmp = sqltmp & "   AND Jornada = " & Trim(iJor)
        Dim sdatos As New DataTable
        Dim sAdapt As Data.Odbc.OdbcDataAdapter
        Try
            sAdapt = New Data.Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            sAdapt.Fill(sdatos)
            sAdapt.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If sdatos.Rows.Count > 0 Then
            ' Each entry's idAccion matches the number passed to the detail call for the same
            ' column expression below. Changing one requires changing the other.
            datosRETORNO.Add(New lista_datos_Cifras With {.idAccion = 1, .nbAccion = "Goles", .TOTAL = sdatos.Rows(0)("Goles")})
            datosRETORNO.Add(New lista_datos_Cifras With {.idAccion = 2, .nbAccion = "Remates", .TOTAL = sdatos.Rows(0)("Remates")})
            datosRETORNO.Add(New lista_datos_Cifras With {.idAccion = 3, .nbAccion = "Faltas", .TOTAL = sdatos.Rows(0)("Faltas")})
            datosRETORNO.Add(New lista_datos_Cifras With {.idAccion = 4, .nbAccion = "Amarillas", .TOTAL = sdatos.Rows(0)("Amarillas")})
            datosRETORNO.Add(New lista_datos_Cifras With {.idAccion = 5, .nbAccion = "Rojas", .TOTAL = sdatos.Rows(0)("Rojas")})
            datosRETORNO.Add(New lista_datos_Cifras With {.idAccion = 6, .nbAccion = "Penaltis", .TOTAL = sdatos.Rows(0)("Penaltis")})
        End If
        sdatos = Nothing

        ' Each call gets the same column expression summed above, the idAccion of its entry and
        ' the shared list. The list is returned after all six calls.
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "GolesMarcados_1P+GolesMarcados_2P", 1, datosRETORNO)

        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "RematesRealizados", 2, datosRETORNO)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "FaltasCometidas", 3, datosRETORNO)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "TarjetasAmarillas", 4, datosRETORNO)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "TarjetasRojas", 5, datosRETORNO)
        WelrodorLio_Sacar_Cifras_Jornada_Detalle(iCom, iTem, iJor, "PenaltisFavor_Lanzados", 6, datosRETORNO)

        WelrodorLio_Sacar_Cifras_Jornada = datosRETORNO


    End Function


End Class

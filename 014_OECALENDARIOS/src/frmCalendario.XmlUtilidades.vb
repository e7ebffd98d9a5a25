' Event handlers and helpers on the calendar form for the Utilities menu: XML export, date and
' matchday changes, renumbering and deleting a calendar. The XML button creates one shared
' GeneradorXml_MySQL object and clears it again, and the Sacar_Xml_* functions use it only in
' between, so they must not be called from anywhere else. Most other handlers set a shared number
' (iTipoCambio, iProcedencia_CAL) before opening a modal dialog. Database work goes through the
' shared odbcMysql connection, filtered by iCompe_ACTIVA, with statements run one at a time. On
' any SQL error a handler shows the message and stops, and statements already run stay done.
Imports System.Data.Odbc

Imports System.Data.OleDb
Partial Public Class frmCalendario
    Inherits System.Windows.Forms.Form

    '**************************************
    '*   GENERAR FICHEROS XML
    '**************************************
    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        Dim SQLEX As String
        Dim MensajeSalida As String
        ' The transmitter dialog opens before the competition check below, so it appears even when
        ' no competition is chosen.
        Dim SalidaTransmisor As New FrmTransmisor
        MensajeSalida = ""

        SalidaTransmisor.ShowDialog()
        If Trim(txtIdCompe.Text) = "" Then
            MsgBox("DEBE DE ELIGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        ' A fresh generator is made for each click and released at the end, so it only exists
        ' while this handler runs.
        GeneradorXml_MySQL = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
        ' The sport code picks which XML files to make; the message from each call is appended to
        ' one summary that is shown at the end.
        Select Case CodigoDeporte
            '-------------------------------------------------------
            '-- DEPORTES TENIS - PADEL -------------
            '--            ADEMAS DEL CALENDARIO NECESITAMOS LAS FASES
            '-------------------------------------------------------
            Case 12, 19, 21, 33, 72, 112, 119, 121, 133, 172, 212, 219, 272
                MensajeSalida = MensajeSalida & Sacar_Xml_Calendario_MySQL()

                '-- Los Fichero de Carrrusel no es necesario cuando solo hay un torneo
                '-- por es esperamos que saque los dos de momento --
                MensajeSalida = MensajeSalida & Sacar_Xml_Carrusel_MySQL("CR3", 9995)
            ' These sport codes only need the calendar file.
            Case 9, 109, 211
                MensajeSalida = MensajeSalida & Sacar_Xml_Calendario_MySQL()
            ' These sport codes also get the short-name (ALI) file after the calendar.
            Case 10, 11, 111
                MensajeSalida = MensajeSalida & Sacar_Xml_Calendario_MySQL()
                MensajeSalida = MensajeSalida & Sacar_Xml_Alias_MySQL()
            Case Else
                MensajeSalida = MensajeSalida & Sacar_Xml_Calendario_MySQL()
                ' For every other sport, a negative opcCarrusel value in the selected competition
                ' row adds a CRF carousel file for the active competition.
                If CShort(dgvCompe.Item("opcCarrusel", iRowCompe).Value) < 0 Then
                    MensajeSalida = MensajeSalida & Sacar_Xml_Carrusel_MySQL("CRF", iCompe_ACTIVA)
                End If
        End Select
        GeneradorXml_MySQL = Nothing

        Cursor = Cursors.Default
        MsgBox("FICHEROS GENERADOS " & vbCr & vbCr & MensajeSalida)

    End Sub

    '---------------------------------------
    '-- XML de los Carruseles
    ' sSiglasXML :  CRR, CRF, AUR
    ' iCom       :  COMPETICION DE LA QUE SE SACA EL CARRUSEL ()

    Function Sacar_Xml_Carrusel_MySQL(ByVal sSiglasXML As String, ByVal iCom As Integer) As String
        Dim MensajeSalida As String
        Dim ParametrosGeneracion As String
        MensajeSalida = ""

        ' Phase and matchday are always sent as 0. For example, iCom = 5 gives
        ' "COM=5&FAS=0&JOR=0&FEC=" followed by sFechaHoy.
        ParametrosGeneracion = "COM=" & Trim(iCom)
        ParametrosGeneracion = ParametrosGeneracion & "&FAS=0"
        ParametrosGeneracion = ParametrosGeneracion & "&JOR=0"
        ParametrosGeneracion = ParametrosGeneracion & "&FEC=" & sFechaHoy
        MensajeSalida = ""
        Try
            ' A non-zero return from Generar_Xml empties the message, so a failed run adds nothing
            ' to the summary in btnXml_Click.
            If (GeneradorXml_MySQL.Generar_Xml(odbcMysql, sSiglasXML, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, "\drasara\OnLine\", ParametrosGeneracion, MensajeSalida) <> 0) Then
                MensajeSalida = ""
            End If
        Catch exSql As Exception
            ' The error text is built here, shown at once and also returned, so the caller's
            ' summary repeats it.
            MensajeSalida = "Error en la llamada a la dll OE_DLL_XML_MYSQL para generar CRR_" & String.Format("{0:00000}", iCom) & vbCr & vbCr
            ' The bracketed number is the exception object's hash code, not an error code from the
            ' generator.
            MensajeSalida = MensajeSalida & " ERROR[" & exSql.GetHashCode().ToString & "] !!!!. " & exSql.Message.ToString
            MsgBox(MensajeSalida, MsgBoxStyle.Exclamation, "")
        End Try

        Sacar_Xml_Carrusel_MySQL = MensajeSalida
    End Function
    '---------------------------------------
    '-- XML CALENDARIOS

    Function Sacar_Xml_Calendario_MySQL() As String
        Dim MensajeSalida As String
        Dim Par As String
        MensajeSalida = ""

        Par = "COM=" & Trim(iCompe_ACTIVA)
        MensajeSalida = ""
        Try
            ' Unlike the other two generators, this one ignores the return value and writes its
            ' online output to DirectorioOnline instead of the fixed "\drasara\OnLine\" folder.
            GeneradorXml_MySQL.Generar_Xml(odbcMysql, "CAL", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, Par, MensajeSalida)
        Catch exSql As Exception
            MensajeSalida = "Error en la llamada a la dll OE_DLL_XML_MYSQL para generar CNC_" & String.Format("{0:00000}", iCompe_ACTIVA) & vbCr & vbCr
            MensajeSalida = MensajeSalida & " ERROR[" & exSql.GetHashCode().ToString & "] !!!!. " & exSql.Message.ToString
            MsgBox(MensajeSalida, MsgBoxStyle.Exclamation, "")
        End Try
        Sacar_Xml_Calendario_MySQL = MensajeSalida
    End Function

    '---------------------------------------
    '-- XML NOMBRES ABREVIADOS
    Function Sacar_Xml_Alias_MySQL() As String
        Dim MensajeSalida As String
        Dim Par As String
        MensajeSalida = ""
        Par = "COM=" & Trim(iCompe_ACTIVA)
        MensajeSalida = ""
        Try
            GeneradorXml_MySQL.Generar_Xml(odbcMysql, "ALI", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, "\drasara\OnLine\", Par, MensajeSalida)
        Catch exSql As Exception
            MensajeSalida = "Error en la llamada a la dll OE_DLL_XML_MYSQL para generar ALI_" & String.Format("{0:00000}", iCompe_ACTIVA) & vbCr & vbCr
            MensajeSalida = MensajeSalida & " ERROR[" & exSql.GetHashCode().ToString & "] !!!!. " & exSql.Message.ToString
            MsgBox(MensajeSalida, MsgBoxStyle.Exclamation, "")
        End Try
        Sacar_Xml_Alias_MySQL = MensajeSalida
    End Function

    '***************************************************************************************************************
    '***************************************************************************************************************
    '******   CAMBIAR A FUTBOL
    '***************************************************************************************************************
    '***************************************************************************************************************

    Private Sub menuFutbol_Click(sender As Object, e As EventArgs) Handles menuFutbol.Click
        Dim h As Int16
        dgvDep.ClearSelection()

        ' Takes the first sport row whose column 1 value equals 1. If no row matches, the
        ' selection stays cleared and the sport does not change.
        For h = 0 To dgvDep.RowCount - 1
            If dgvDep.Item(1, h).Value = 1 Then
                Cambiar_Deporte(h)
                dgvDep.Rows(h).Selected = True
                ' Scrolls that row to the top of the grid so the selected sport can be seen.
                dgvDep.FirstDisplayedScrollingRowIndex = h
                Exit Sub
            End If
        Next

    End Sub

    'duplicar calendario

    Private Sub Util_DuplicarCalendario_Click(sender As Object, e As EventArgs) Handles Util_DuplicarCalendario.Click
        Dim SALIDA As New frmCalendario_COPIAR
        ' iTipoCambio is shared state set before the dialog opens. Each menu entry uses its own
        ' value: 21 for dates, 22 for return matchday, 23 for duplicate and 24 for matchday
        ' change.
        iTipoCambio = 23
        SALIDA.ShowDialog()


    End Sub

    'copiar fechas de un calendario a otro

    Private Sub Util_CopiarFechasDeUnCalendarioAOtro_Click(sender As Object, e As EventArgs) Handles Util_CopiarFechasDeUnCalendarioAOtro.Click
        Dim SALIDA As New frmCalendario_FECHAS_JORNADA
        ' This entry sets iProcedencia_CAL to 53, while the full-matchday entry below sets 51,
        ' both before opening the same matchday-dates form.
        iProcedencia_CAL = 53
        iTipoCambio = 21
        SALIDA.ShowDialog()
    End Sub

    Private Sub Util_GenerarCalendarioAPartirDeDrasaraCalendario_Click(sender As Object, e As EventArgs)
        Dim Motivo As String
        Dim Letra As String
        Dim hhmisa As String
        Dim FechaHoyLog As String
        SiNo = MsgBox("La base de datos 'DrasaraCalendario' se esta estropeando con mucha frecuencia" & vbCr & vbCr & "SOLO SE DEBE UTILIZAR EN CASO DE VERDADERA NECESIDAD" & vbCr & vbCr & _
                        "¿ ESTAS SEGURO QUE QUIERES GENERARLO ?", vbQuestion + vbYesNo + vbDefaultButton2, "")
        ' 7 is the No result of MsgBox. No is also the default button, so pressing Enter cancels.
        If SiNo = 7 Then
            Exit Sub
        End If
        Motivo = ""
        ' InputBox returns an empty string on Cancel, and an empty string equals Nothing in VB. So
        ' an empty entry also ends the process here, rather than asking again.
        Do Until Motivo <> ""
            Motivo = InputBox("Introduzca en MOTIVO por el que necesitas generar 'DrasaraCalendario'", "MOTIVO DE LA GENERACIÓN")
            If Motivo = Nothing Then
                MsgBox("HA PULSADO CANCELAR EL PROCESO", vbInformation, "")
                Exit Sub
            End If
        Loop

        Cursor = Cursors.WaitCursor

        ' UCase turns the first character of the reason into upper case before the checks below.
        Letra = UCase(Mid(Motivo, 1, 1))
        ' Only a reason starting with 1, X, a period or Z is handled, and it is logged with "[NO
        ' SE HACE]" appended. Any other reason only resets the cursor.
        If Letra = "1" Or Letra = "X" Or Letra = "x" Or Letra = "." Or Letra = "Z" Or Letra = "z" Then
            Motivo = Motivo & "    [NO SE HACE]"
            ' The time is written as HHMMSS and the date as YYYYMMDD, so log lines sort in time
            ' order.
            hhmisa = Format(My.Computer.Clock.LocalTime.Hour, "00") + Format(My.Computer.Clock.LocalTime.Minute, "00") + Format(My.Computer.Clock.LocalTime.Second, "00")
            FechaHoyLog = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & Format(My.Computer.Clock.LocalTime.Day, "00")

            ' File number 10 is opened in append mode and closed straight after the write, so the
            ' log keeps growing and is not left locked.
            FileOpen(10, Unidad_Servidor & "\Drasara\Log\DrasaraCalendario_Desde_Calendario.log", OpenMode.Append)
            PrintLine(10, FechaHoyLog & "-" & hhmisa & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina) & "-" & Trim(sCompe_ACTIVA) & "   >>>>> " & Motivo)
            FileClose(10)
            MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")
        End If
        Cursor = Cursors.Default

    End Sub

    'cambiar jornada vuelta
    Private Sub Util_JornadaVuelta_Click(sender As Object, e As EventArgs) Handles Util_JornadaVuelta.Click
        If Not frmCal_CALEND.Visible Then
            Reorganizar_Formularios(frmCal_CALEND, frmCal_CALEND.Name)
        End If
        ' Needs matches loaded in the calendar form. The form is shown first if it is hidden, then
        ' the check stops if no matchday or phase has been chosen.
        If frmCal_CALEND.dgvPartidos.Rows.Count = 0 Then
            MsgBox("NO HAY PARTIDOS DISPONIBLES. ELIJA JORNADA / FASE", vbExclamation, "")
            Exit Sub
        End If
        Dim SALIDA As New frmCalendario_FECHAS
        iTipoCambio = 22
        SALIDA.ShowDialog()

    End Sub



    'cambiar jornada

    Private Sub Util_CambiarJornada_Click(sender As Object, e As EventArgs) Handles Util_CambiarJornada.Click
        If Not frmCal_CALEND.Visible Then
            Reorganizar_Formularios(frmCal_CALEND, frmCal_CALEND.Name)

        End If
        If frmCal_CALEND.dgvPartidos.Rows.Count = 0 Then
            MsgBox("NO HAY PARTIDOS DISPONIBLES. ELIJA JORNADA / FASE", vbExclamation, "")
            Exit Sub
        End If
        Dim SALIDA As New frmCalendario_FECHAS
        iTipoCambio = 24
        SALIDA.ShowDialog()
    End Sub

    'renumerar jornadas

    Private Sub Util_RenumerarJornadas_Click(sender As Object, e As EventArgs) Handles Util_RenumerarJornadas.Click
        SiNo = MsgBox("SE VAN A RENUMERAR LAS JORNADAS." & vbCr & vbCr & _
                        "SE ASIGNARÁ UNA JORNADA POR CADA FECHA (NBA) DEL CALENDARO" & vbCr & vbCr & _
                        "¿ DESEA RENUMERAR ?", vbQuestion + vbYesNo + vbDefaultButton2, "")
        If SiNo = 7 Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Dim rowCalendario As DataTable
        Dim iPuntero As Integer
        Dim iNumJornada As Integer

        Dim iCal As Integer

        Dim sqltmp As String
        Dim FECHA_COMPARAR As String

        ' Rows are read in FechaNBA order so that all matches on the same day come one after
        ' another. The numbering below depends on this.
        sqltmp = "SELECT idCal, FechaNBA FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqltmp = sqltmp & " ORDER BY FechaNBA"
        FECHA_COMPARAR = ""
        iNumJornada = 0
        rowCalendario = New DataTable()
        Try
            ' The adapter fills the table from the already open shared connection and is disposed
            ' straight after.
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(rowCalendario)
            da.Dispose()
        Catch SQLEX As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & SQLEX.ToString)
            Cursor = Cursors.Default
            Exit Sub
        End Try
        For iPuntero = 0 To rowCalendario.Rows.Count - 1
            ' Only the first 10 characters of FechaNBA (the date part) are compared.
            ' FECHA_COMPARAR starts empty, so the first row always gets matchday 1. For example,
            ' rows whose dates read A, A, B get matchdays 1, 1, 2.
            If FECHA_COMPARAR <> Mid(rowCalendario.Rows(iPuntero)("FechaNBA"), 1, 10) Then
                iNumJornada = iNumJornada + 1
            End If
            ' Each row is updated by its own statement. If one fails the loop stops, and rows
            ' updated before it keep their new numbers.
            sqltmp = "UPDATE Calendario SET Jornada = " & Trim(iNumJornada)
            sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA) & " AND idCal = " & Trim(rowCalendario.Rows(iPuntero)("idCal"))
            Try
                Dim CMD As New OdbcCommand(sqltmp, odbcMysql)
                CMD.ExecuteNonQuery()
            Catch sqlErr As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & sqlErr.ToString)
                Cursor = Cursors.Default
                Exit Sub
            End Try


            ' The date is stored after the update, so the next row is compared against this row's
            ' day.
            FECHA_COMPARAR = Mid(rowCalendario.Rows(iPuntero)("FechaNBA"), 1, 10)
        Next
        rowCalendario = Nothing

        Cursor = Cursors.Default
        MsgBox("PROCESO TERMINADO", vbInformation, "")

    End Sub

    'cambiar fechas

    Private Sub Util_CambiarFechas_Click(sender As Object, e As EventArgs) Handles Util_CambiarFechas.Click
        If Not frmCal_CALEND.Visible Then
            Reorganizar_Formularios(frmCal_CALEND, frmCal_CALEND.Name)

        End If

        If frmCal_CALEND.dgvPartidos.Rows.Count = 0 Then
            MsgBox("NO HAY PARTIDOS DISPONIBLES. ELIJA JORNADA / FASE", vbExclamation, "")
            Exit Sub
        End If

        Dim SALIDA As New frmCalendario_FECHAS
        iTipoCambio = 21
        SALIDA.ShowDialog()

        ' After the dialog closes, the matches, teams and filter combos of the calendar form are
        ' reloaded so the changed dates show. The other date dialogs do not reload.
        Sacar_Partidos_Calendario(frmCal_CALEND.dgvPartidos, frmCal_CALEND.dgvEquipos, frmCal_CALEND.cbJornadas, frmCal_CALEND.cbFases, frmCal_CALEND.cbGrupos, frmCal_CALEND.cbFechaNBA, 1)


    End Sub

    'actualizar nombres

    Private Sub Util_ActualizarNombres_Click(sender As Object, e As EventArgs) Handles Util_ActualizarNombres.Click
        ' Tennis and padel codes (the same list used for XML) only have names in the calendar, so
        ' nothing is updated for them.
        Select Case CodigoDeporte
            '-------------------------------------------------------
            '-- ESTOS DEPORTES SOLO TIENEN LOS NOMBRES DEL CALENDARIO
            '-------------------------------------------------------
            Case 12, 19, 21, 33, 72, 112, 119, 121, 133, 172, 212, 219, 272
                Exit Sub
        End Select

        Call Actualizar_Nombres()
    End Sub


    Private Sub Util_ActualizarEstadios_Click(sender As Object, e As EventArgs) Handles Util_ActualizarEstadios.Click
        Select Case CodigoDeporte
            '-------------------------------------------------------
            '-- ESTOS DEPORTES SOLO TIENEN LOS NOMBRES DEL CALENDARIO
            '-------------------------------------------------------
            Case 12, 19, 21, 33, 72, 112, 119, 121, 133, 172, 212, 219, 272
                Actualizar_Estadios_Tenis()
            Case Else
                Actualizar_Estadios()
        End Select

    End Sub

    'crear calendario modelo

    Private Sub Util_CrearCalendarioModelo_Click(sender As Object, e As EventArgs) Handles Util_CrearCalendarioModelo.Click
        ' The form is kept in a shared field while its dialog is open and cleared afterwards.
        frmCal_MODELO = New frmCalendario_MODELOS
        frmCal_MODELO.ShowDialog()

        frmCal_MODELO = Nothing


    End Sub

    'cambiar fechas por jornada

    Private Sub Util_CambiarFechasJornadasCompleta_Click(sender As Object, e As EventArgs) Handles Util_CambiarFechasJornadasCompleta.Click
        iProcedencia_CAL = 51
        frmCal_JORNADA = New frmCalendario_FECHAS_JORNADA
        frmCal_JORNADA.ShowDialog()
        frmCal_JORNADA = Nothing

    End Sub

    ''' <summary>
    ''' Reloads the competition grid for the current sport, passing 7 when chkTodas is ticked and 0
    ''' when it is not.
    ''' </summary>
    Public Sub ChkTodas_CheckedChanged()
        If chkTodas.Checked = True Then
            Cargar_Competiciones_DataGrid(dgvCompe, CodigoDeporte, 7, "")
        Else
            Cargar_Competiciones_DataGrid(dgvCompe, CodigoDeporte, 0, "")
        End If


    End Sub

    Private Sub Util_BorrarCalendario_Click(sender As Object, e As EventArgs) Handles Util_BorrarCalendario.Click
        Dim sqltmp As String
        ' A calendar with results can only be deleted by user levels 99 and 1000, after an extra
        ' confirmation. Every other level is stopped here.
        If Comprobar_Calendario_Sin_Resultados(iCompe_ACTIVA) = False Then
            Select Case Nivel_Usuario
                Case 99, 1000
                    SiNo = MsgBox("ESTE CALENDARIO TIENE RESULTADOS" & vbCr & vbCr & "¿ DESEAS BORRARLO ?", vbQuestion + vbYesNo + vbDefaultButton2, "")
                    If SiNo = 7 Then
                        Exit Sub
                    End If
                Case Else
                    MsgBox("ESTE CALENDARIO TIENE RESULTADOS. NO SE PUEDE BORRAR", vbCritical, "")
                    Exit Sub
            End Select

        End If

        ' Two more Yes/No confirmations follow, both with No as the default, before anything is
        ' deleted.
        SiNo = MsgBox("SE VA A BORRAR EL CALENDARIO COMPLETO" & vbCr & vbCr & "¿ ESTÁS SEGURO ?", vbQuestion + vbYesNo + vbDefaultButton2, "")
        If SiNo = 7 Then
            Exit Sub
        End If
        SiNo = MsgBox("¿ ESTÁS SEGURO QUE QUIERES BORRAR EL CALENDARIO COMPLETO", vbQuestion + vbYesNo + vbDefaultButton2, "")
        If SiNo = 7 Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        ' CalendarioDavis rows are only deleted for competition type 11, and this happens before
        ' the main calendar is deleted.
        If iTipoCompe = 11 Then
            sqltmp = "DELETE FROM CalendarioDavis"
            sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            Try
                Dim CMD As New OdbcCommand(sqltmp, odbcMysql)
                CMD.ExecuteNonQuery()
            Catch sqlErr As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & sqlErr.ToString)
                Cursor = Cursors.Default
                Exit Sub
            End Try
        End If

        ' Calendar, tests, referees and standings rows are then deleted in this order, one table
        ' at a time. If one fails the handler stops, and tables already emptied stay emptied.
        sqltmp = "DELETE FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        Try
            Dim CMD As New OdbcCommand(sqltmp, odbcMysql)
            CMD.ExecuteNonQuery()
        Catch sqlErr As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & sqlErr.ToString)
            Cursor = Cursors.Default
            Exit Sub
        End Try

        sqltmp = "DELETE FROM CalendarioPruebas"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        Try
            Dim CMD As New OdbcCommand(sqltmp, odbcMysql)
            CMD.ExecuteNonQuery()
        Catch sqlErr As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & sqlErr.ToString)
            Cursor = Cursors.Default
            Exit Sub
        End Try

        sqltmp = "DELETE FROM CalendarioArbitros"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        Try
            Dim CMD As New OdbcCommand(sqltmp, odbcMysql)
            CMD.ExecuteNonQuery()
        Catch sqlErr As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & sqlErr.ToString)
            Cursor = Cursors.Default
            Exit Sub
        End Try

        sqltmp = "DELETE FROM Clasificacion"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        Try
            Dim CMD As New OdbcCommand(sqltmp, odbcMysql)
            CMD.ExecuteNonQuery()
        Catch sqlErr As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & sqlErr.ToString)
            Cursor = Cursors.Default
            Exit Sub
        End Try

        Cursor = Cursors.Default
        MsgBox("CALENDARIO BORRADO")
    End Sub


End Class

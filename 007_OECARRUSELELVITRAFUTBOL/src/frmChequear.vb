''' <summary>
''' Lists the competitions that have matches on the carousel day (or before 01:00 on the next day)
''' and lets the user tick which ones to follow. It then loads their matches into dgvPar and, while
''' the check runs, rereads each match from MySQL on every TimerCheck tick to highlight result and
''' state changes and to queue goal and state alerts. Sacar_Competiciones_MySQL fills dgvCompe, then
''' Comprobar_Servicios_Competiciones builds Array_Compe and Array_Xml with the same row indices, so
''' both arrays are rebuilt each time the grid is reloaded. Actualizar_Competiciones_Activas copies
''' the ticks into Array_Compe before Sacar_Xml_Carrusel_MySQL generates files from it. The dialogs
''' are driven through shared variables such as iFormatoProcedencia, iProcedencia and iEstadoNuevo,
''' which are set before ShowDialog and read after it; manual state changes end in
''' Cambiar_Carrusel_Estado, which writes a Carrusel row and updates Calendario.
''' </summary>
Public Class frmChequear
    Private Sub frmChequear_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the periodic check so that no further ticks run Comprobar_Resultados_Carrusel
        ' against the grids of a form that is closing.
        TimerCheck.Enabled = False
    End Sub
    Private Sub frmChequear_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Estado receives the carousel date, or the date and the next day, each wrapped in single
        ' quotes and separated by commas.
        Dim Estado As String


        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area: with a width of 1920
        ' and a form 1000 wide, Left becomes 460. The result of / is a Double and is converted
        ' when it is assigned.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        ' Setting the master tick raises CheckedChanged only if it was unticked, and the grid is
        ' still empty at this point; the load below applies the tick to the rows through
        ' Marcar_Competiciones in any case.
        chkMarcar.Checked = True
        Estado = ""

        btnCambioTransmisor.Text = Maquina_Transmisor
        ' sFechaCarrusel is read as yyyymmdd: characters 7–8 give the day, 5–6 the month and 1–4
        ' the year, so the button shows the date as dd-mm-yyyy.
        btnCambioFecha.Text = "Día (" & Mid(sFechaCarrusel, 7, 2) & "-" & Mid(sFechaCarrusel, 5, 2) & "-" & Mid(sFechaCarrusel, 1, 4) & ")"

        Crear_Directorios_Carrusel_Local()

        Sacar_Cabeceras_Grid_Compe(dgvCompe)

        ' IntervaloComprobar is in seconds and Interval is in milliseconds, so a value of 20 gives
        ' 20000. The timer is only enabled later, by btnComprobar.
        TimerCheck.Interval = IntervaloComprobar * 1000


        ' With FECHA only the carousel day is taken; with FECHA_FECHA_MAS_UNO the next day is
        ' added as a second comma-separated value. Any other value leaves Estado empty.
        Select Case iFechasPartidos
            Case FECHAS_PARTIDOS.FECHA
                Estado = sFechaCarrusel
            Case FECHAS_PARTIDOS.FECHA_FECHA_MAS_UNO
                Estado = sFechaCarrusel & "," & sFechaCarruselMasUno
        End Select

        ' Wraps each comma-separated value in quotes, so "a,b" becomes "'a','b'". An empty Estado
        ' becomes "''".
        Estado = "'" & Replace(Estado, ",", "','") & "'"

        ' Fills dgvCompe. The same call also rebuilds Array_Compe and Array_Xml and reapplies the
        ' master tick.
        Sacar_Competiciones_MySQL(dgvCompe, Estado)

        'nos aseguramos que pouede sacarlo
        bSacarXml = True

        'unidad BBDD MySQL
        Unidad_BBDD_Carrusel = Unidad_Servidor

        ' The status strip shows the MySQL user and the drive of the server in its four items;
        ' items 0 and 2 are fixed labels.
        Me.StatusStripCAL.Items(0).Text = "Servidor MySQL"
        Me.StatusStripCAL.Items(1).Text = User_MySQL
        Me.StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        Me.StatusStripCAL.Items(3).Text = Unidad_Servidor

        ' The comparison is case-insensitive because of UCase, so "c:" is also shown as "Local".
        If UCase(Unidad_Servidor) = "C:" Then
            Me.StatusStripCAL.Items(3).Text = "Local"
        End If
    End Sub
    Private Sub btnCambioFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCambioFecha.Click
        ' Reads the possibly changed sFechaCarrusel after the configuration dialog closes and
        ' reloads the competitions for the new window.
        Dim iEstado As String = ""
        Dim frm As Form

        ' The dialog gets no arguments; the shared iFormatoProcedencia is the only value set here
        ' before it opens that marks this as a date change.
        iFormatoProcedencia = FORMATO_PROCEDENCIA.MODIFICACION_FECHA


        frm = New frmConfiguracion
        frm.ShowDialog()
        frm = Nothing
        ' Refreshed after ShowDialog returns, so the button shows whatever sFechaCarrusel holds
        ' once the dialog has closed, changed or not.
        btnCambioFecha.Text = "Día (" & Mid(sFechaCarrusel, 7, 2) & "-" & Mid(sFechaCarrusel, 5, 2) & "-" & Mid(sFechaCarrusel, 1, 4) & ")"

        Select Case iFechasPartidos
            Case FECHAS_PARTIDOS.FECHA
                iEstado = sFechaCarrusel
            Case FECHAS_PARTIDOS.FECHA_FECHA_MAS_UNO
                iEstado = sFechaCarrusel & "," & sFechaCarruselMasUno
        End Select

        iEstado = "'" & Replace(iEstado, ",", "','") & "'"

        ' Reloading also clears dgvPar, so the matches loaded for the previous date disappear and
        ' have to be fetched again with btnPartidos.
        Sacar_Competiciones_MySQL(dgvCompe, iEstado)
    End Sub
    Private Sub btnCambioTransmisor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCambioTransmisor.Click

        Dim frm As Form

        ' Same dialog as the date change, opened with the transmitter mode value; the button text
        ' is then reread from Maquina_Transmisor.
        iFormatoProcedencia = FORMATO_PROCEDENCIA.MODIFICACION_TRANSMISOR

        frm = New frmConfiguracion
        frm.ShowDialog()
        frm = Nothing

        btnCambioTransmisor.Text = Maquina_Transmisor
    End Sub
    Private Sub btnXmlCarrusel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXmlCarrusel.Click
        ' Generation is refused while more than one jornada of the same competition is ticked;
        ' Ver_Competiciones_Duplicadas also paints those rows red.
        If Ver_Competiciones_Duplicadas() = True Then
            MsgBox("EXISTE MÁS DE UNA JORNADA (EN ROJO) DE LA MISMA COMPETICIÓN" & vbCr & vbCr & "DEBES DE ELIGIR UNA SÓLA JORNADA")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' actualizamos les competiciones activas tras elegr una jornada
        Actualizar_Competiciones_Activas()
        ' sacamos las xml de carrusel
        Sacar_Xml_Carrusel_MySQL("btnXmlCarrusel")

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnRecepción_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecepción.Click
        Dim P As New Process
        Dim sPath As String

        ' Builds an http address on the host held in Maquina_XmlOrigen; Process.Start with a URL
        ' opens it in the system's default handler.
        sPath = "http://" & Maquina_XmlOrigen & "/mirarix/post/logf26.php"
        Process.Start(sPath)

    End Sub
    Private Sub btnCambioEstado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCambioEstado.Click
        Dim frm As Form
        ' Resets iEstadoNuevo to -1 as the "no choice" marker before opening frmEstado in
        ' CARRUSEL_MANUAL mode.
        Dim i As Int16 = 0

        iEstadoNuevo = -1

        iProcedenciaEstado = PROCEDENCIA_ESTADO.CARRUSEL_MANUAL

        frm = New frmEstado
        frm.ShowDialog()
        frm = Nothing


        Me.Cursor = Cursors.WaitCursor

        ' Still -1 means the dialog closed without choosing a state, so nothing is written or
        ' regenerated.
        If iEstadoNuevo <> -1 Then

            'miramos en el grafico para ver si se modifia
            For i = 0 To dgvPar.RowCount - 1
                ' Applies the chosen state to every match whose hour text equals sHoraCambio
                ' exactly (for example "1800"). False stops Cambiar_Carrusel_Estado from
                ' generating files once per row; the files are produced once below instead.
                If dgvPar.Item(COL_PAR_HOR, i).Value = sHoraCambio Then
                    Cambiar_Carrusel_Estado(i, False)
                End If
            Next

            ' Ticks are copied again so that the generation below uses the current selection in
            ' dgvCompe.
            Actualizar_Competiciones_Activas()

            ' The argument only labels the log line written for each generated file.
            Sacar_Xml_Carrusel_MySQL("btnCambioEstado")

        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub PictureBox3_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox3.Click
        ' Opens the legend through the form's default instance, modally.
        frmLeyenda.ShowDialog()
    End Sub


    'MARCAR/DESMARCAR COMPETICIONES
    Private Sub chkMarcar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMarcar.CheckedChanged
        ' Every change of the master tick rewrites all rows, so ticks set by hand are lost.
        Marcar_Competiciones()
    End Sub
    ''' <summary>
    ''' Also called at the end of every competition load, so the master tick decides the initial
    ''' ticks: when chkMarcar is unticked, a reload leaves every row unticked even though the load
    ''' set them to True.
    ''' </summary>
    Public Sub Marcar_Competiciones()
        Dim iCon As Int16

        'marcamos o desmarco todas

        For iCon = 0 To dgvCompe.RowCount - 1
            ' Overwrites every row's tick, discarding individual choices. Rows without teams stay unticked.
            dgvCompe.Item(COL_COM_ACT, iCon).Value = chkMarcar.Checked AndAlso Trim(dgvCompe.Item(COL_COM_LSTEQU, iCon).Value) <> ""
        Next

    End Sub

    'SACAR PARTIDOS
    Private Sub btnPartidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartidos.Click
        ' Same duplicate-jornada guard as for file generation, because dgvPar would otherwise mix
        ' matches from two jornadas of one competition.
        If Ver_Competiciones_Duplicadas() = True Then
            MsgBox("EXISTE MÁS DE UNA JORNADA (EN ROJO) DE LA MISMA COMPETICIÓN" & vbCr & vbCr & "DEBES DE ELIGIR UNA SÓLA JORNADA")
            Exit Sub
        End If

        ' actualizamos les competiciones
        Actualizar_Competiciones_Activas()

        'VACIAMOS LA PANTALLA
        PictureBox1.Visible = False
        ' Both status pictures are hidden and the match grid is emptied before the reload, so no
        ' stale rows remain if the load fails part way.
        PictureBox2.Visible = False
        dgvPar.Rows.Clear()

        ' Rows.Count is 0 when the query found no competitions for the date window.
        If dgvCompe.Rows.Count = 0 Then
            MsgBox("NO EXISTEN COMPETICIONES PARA ACTUALIZAR", MsgBoxStyle.Critical, "")
        Else
            Me.Cursor = Cursors.WaitCursor
            ' SACAMOS LOS PARTIDOS DE LAS COMPETICIONES MARCADAS
            Sacar_Partidos(True)

            'CREAMOS LOS LOGS
            Crear_Directorios_Log(frmCHK.dgvCompe)

            ' After loading, the check button is shown and the stop button hidden; checking does
            ' not start until the user presses btnComprobar.
            Me.Cursor = Cursors.Default


            btnComprobar.Visible = True
            btnDetener.Visible = False
        End If

    End Sub

    ' CHEQUEAR PARTIDOS
    Private Sub btnComprobar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComprobar.Click
        ' Swaps the buttons, shows PictureBox2 as the running indicator, runs one check at once
        ' and then lets TimerCheck repeat it every Interval milliseconds.
        Boton_Comprobar_Pulsado()

        PictureBox1.Visible = False
        PictureBox2.Visible = True

        'Realizamos la comprobación
        Comprobar_Resultados_Carrusel()
        'para el timer
        TimerCheck.Enabled = True

    End Sub
    Private Sub btnDetener_Click(sender As System.Object, e As System.EventArgs) Handles btnDetener.Click
        ' Boton_Detener_Pulsado also re-enables the date, transmitter and match buttons.
        Boton_Detener_Pulsado()

        'PARAMOS EL TIMERT DE COMPROBAR
        TimerCheck.Enabled = False

        ' PictureBox1 is shown as the stopped indicator.
        PictureBox1.Visible = True
        PictureBox2.Visible = False
    End Sub
    Private Sub dgvCompe_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCompe.CellClick
        Dim frm As Form
        Dim nCol As Integer
        Dim nRow As Integer

        ' Header clicks come with RowIndex -1 and are ignored.
        nRow = e.RowIndex
        nCol = e.ColumnIndex

        If nRow < 0 Then Exit Sub

        ' Column 0 toggles the cell value in place. Column 1 opens frmGoles for the clicked
        ' competition, with the row passed through iLineaCompe and the mode through iProcedencia.
        Select Case nCol
            Case 0
                dgvCompe.Item(nCol, nRow).Value = Not dgvCompe.Item(nCol, nRow).Value
            Case 1
                iLineaCompe = nRow
                iProcedencia = PROCEDENCIA.COMPE
                frm = New frmGoles
                frm.ShowDialog()
                frm = Nothing
        End Select

    End Sub
    Private Sub dgvCompe_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCompe.CellContentClick

    End Sub

    '*****************************************************************************************************************
    '*****************************************************************************************************************
    '*****************************************************************************************************************
    Private Sub dgvPar_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPar.CellContentClick
        ' Handles clicks on the match grid: the result cell opens the goals dialog, the state
        ' button opens the state dialog, and the tick cell toggles. Header clicks are ignored.
        Dim frm As Form
        Dim nCol As Integer
        Dim nRow As Integer

        nRow = e.RowIndex
        nCol = e.ColumnIndex

        If nRow < 0 Then Exit Sub

        Select Case nCol
            Case COL_PAR_RES
                iLineaParti = nRow
                iProcedencia = PROCEDENCIA.PARTI
                frm = New frmGoles
                frm.ShowDialog()
                frm = Nothing

            Case COL_PAR_BTNEST
                iLineaParti = nRow
                iEstadoNuevo = -1
                iProcedenciaEstado = PROCEDENCIA_ESTADO.PARTIDOS
                frm = New frmEstado
                frm.ShowDialog()
                frm = Nothing

                ' True makes Cambiar_Carrusel_Estado call Sacar_Ficheros_Xml right away, because a
                ' single match is changed here.
                If iEstadoNuevo <> -1 Then Cambiar_Carrusel_Estado(nRow, True)

            Case COL_PAR_ACT

                ' Toggles the tick of a single match; nothing else in this method reads it.
                dgvPar.Item(nCol, nRow).Value = Not dgvPar.Item(nCol, nRow).Value

        End Select

    End Sub
    Private Sub dgvPar_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles dgvPar.CellToolTipTextNeeded
        Dim iRow As Integer
        Dim iCol As Integer

        iRow = e.RowIndex
        iCol = e.ColumnIndex

        ' texto de ayuda en las cabeceras de las columnas de cambios

        If e.RowIndex = -1 Then
            Select Case iCol
                Case COL_PAR_CAMRES
                    e.ToolTipText = "Amarillo=Cambio de resultultado; Rojo=Cambi de resultado ERROR"

                Case COL_PAR_CAMEST
                    e.ToolTipText = "Verde=Cambio de estado"
            End Select
        End If

    End Sub

    '********************************************************************************************************************
    '********************************************************************************************************************
    '********************************************************************************************************************
    '********************************************************************************************************************
    '********************************************************************************************************************

    Public Sub Sacar_Competiciones_MySQL(dgv As System.Windows.Forms.DataGridView, ByVal sFec As String)
        ' Loads one row per distinct competition, jornada and phase found in Calendario for the
        ' date window, the sport in CodigoDeporte, opcAgencia 0 or 2, a negative opcCarrusel and a
        ' positive idCompeElvitra, ordered by name. A competition with two jornadas in the window
        ' therefore yields two rows, which is the case Ver_Competiciones_Duplicadas flags.
        Dim rs As ADODB.Recordset

        sql = "SELECT DISTINCT CAL.idCompe as idCompe"
        sql = sql & ", nbCompe"
        sql = sql & ", Jornada"
        sql = sql & ", CodFase"
        sql = sql & ", opcCarrusel"
        sql = sql & ", COM.idDeporte "
        sql = sql & ", idCompeElvitra"
        sql = sql & ", idSeasonElvitra"
        sql = sql & ", idCompeUnico"
        sql = sql & ", idTipoEquipo"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones  COM  ON CAL.idCompe = COM.idCompe"


        ' Hours are compared as four-character text: on the carousel day anything after "0000"
        ' counts, and on the next day only hours before "0100", so "0030" is included and "0100"
        ' is not.
        sql = sql & " WHERE (" & _
                         "(Fecha = '" & sFechaCarrusel & "' AND Hora > '0000') " & _
                      "OR (Fecha = '" & sFechaCarruselMasUno & "' AND Hora < '0100')" & _
                      ")"

        ' CodigoDeporte is appended without quotes, so it has to hold digits only.
        sql = sql & "   AND COM.idDeporte = " & Trim(CodigoDeporte)

        sql = sql & "   AND opcAgencia IN(0,2)"
        sql = sql & "   AND opcCarrusel < 0"
        sql = sql & "   AND idCompeElvitra > 0"
        sql = sql & " ORDER BY nbCompe"

        ' rsInfoCal is shared outside this method; it is opened and released here, and the nested
        ' phase lookup uses its own rs.
        rsInfoCal = New ADODB.Recordset
        rsInfoCal.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        dgv.Rows.Clear()

        Do Until rsInfoCal.EOF

            dgv.Rows.Add()

            ' Every row starts ticked and with CLF 1; Actualizar_Competiciones_Activas later
            ' copies both values into Array_Compe.
            dgv.Item(COL_COM_ACT, dgv.Rows.Count - 1).Value = True
            dgv.Item(COL_COM_BTNPAR, dgv.Rows.Count - 1).Value = "ver"
            dgv.Item(COL_COM_IDCOMPE, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("idCompe").Value)
            dgv.Item(COL_COM_DESCOMPE, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("nbCompe").Value)
            dgv.Item(COL_COM_JOR, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("Jornada").Value)
            dgv.Item(COL_COM_FAS, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("CodFase").Value)
            dgv.Item(COL_COM_IDCOMPEOP, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("idCompeElvitra").Value)
            dgv.Item(COL_COM_IDSEASON, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("idSeasonElvitra").Value)
            dgv.Item(COL_COM_CLF, dgv.Rows.Count - 1).Value = 1
            dgv.Item(COL_COM_IDUNICO, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("idCompeUnico").Value)
            dgv.Item(COL_COM_IDTIPOEQU, dgv.Rows.Count - 1).Value = Trim(rsInfoCal.Fields("idTipoEquipo").Value)


            'sacamos los equipos que participan en el campeonat
            dgv.Item(COL_COM_LSTEQU, dgv.Rows.Count - 1).Value = Sacar_Equipos_Competicion(rsInfoCal.Fields("idCompe").Value)

            ' A competition whose team list is empty starts unticked, because the team mapping in
            ' Sasar_Equipo_Elvitra needs that list.
            If Trim(dgv.Item(COL_COM_LSTEQU, dgv.Rows.Count - 1).Value) = "" Then
                dgv.Item(COL_COM_ACT, dgv.Rows.Count - 1).Value = False
            End If

            ' Phase 0 gets phase type "0" without a query; otherwise TFases is read from
            ' CompeticionesFases, and a missing row also gives "0".
            If rsInfoCal.Fields("CodFase").Value = 0 Then
                dgv.Item(COL_COM_TIPOFAS, dgv.Rows.Count - 1).Value = "0"
            Else
                sql = "SELECT * FROM CompeticionesFases"
                sql = sql & " WHERE idCompe = " & Trim(rsInfoCal.Fields("idCompe").Value)
                sql = sql & "   AND CodFase = " & Trim(rsInfoCal.Fields("CodFase").Value)

                rs = New ADODB.Recordset
                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

                If rs.EOF = False Then
                    dgv.Item(COL_COM_TIPOFAS, dgv.Rows.Count - 1).Value = Trim(rs.Fields("TFases").Value)
                Else
                    dgv.Item(COL_COM_TIPOFAS, dgv.Rows.Count - 1).Value = "0"
                End If
                rs.Close()
                rs = Nothing
            End If

            rsInfoCal.MoveNext()

        Loop

        rsInfoCal.Close()
        rsInfoCal = Nothing

        ' The match grid is emptied here; TimerCheck is not touched, so a check that is running
        ' finds no rows until the matches are loaded again.
        btnDetener.Visible = False
        PictureBox1.Visible = False
        PictureBox2.Visible = False
        dgvPar.Rows.Clear()

        dgv.ClearSelection()

        ' comprobamos los servicios de las competiciones
        Comprobar_Servicios_Competiciones()

        ' maracmos les competicone que se deban de sacar el carrusel
        Marcar_Competiciones()


    End Sub
    ''' <summary>
    ''' Builds "idEquipo,idEquipoElvitra" pairs joined by "|", for example "12,345|13,346". Returns ""
    ''' when the competition has no teams.
    ''' </summary>
    Public Function Sacar_Equipos_Competicion(iCompe As Integer) As String
        Dim rs As ADODB.Recordset
        Dim sCom As String = String.Format("{0:00000}", iCompe)
        Dim sListaEqu As String = ""

        sql = "SELECT TEM.idEquipo"
        sql = sql & ", idEquipoElvitra"
        sql = sql & " FROM EquiposTemporadas TEM"
        sql = sql & " LEFT OUTER JOIN Equipos   EQU  ON TEM.idEquipo = EQU.idEquipo"
        ' The query joins each team in EquiposTemporadas for the competition to its Equipos record
        ' to obtain idEquipoElvitra.
        sql = sql & " WHERE idCompe = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        Do Until rs.EOF

            ' A separator goes in only once the list already holds an entry, so there is no
            ' leading or trailing "|".
            If Trim(sListaEqu) <> "" Then sListaEqu = sListaEqu & "|"
            sListaEqu = sListaEqu & Trim(rs.Fields("idEquipo").Value) & "," & Trim(rs.Fields("idEquipoElvitra").Value)
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

        Return sListaEqu


    End Function
    ''' <summary>
    ''' Rebuilds Array_Compe from dgvCompe and records, for each row, which product codes of
    ''' Servicios the competition has: CRF or CR1 set bCrf, CSF or CGF set bClf, CNF or CNC set
    ''' bCnf, and DCG sets bDcg. Both arrays use the grid row index.
    ''' </summary>
    Public Sub Comprobar_Servicios_Competiciones()
        Dim I As Integer
        Dim bCrf As Boolean
        Dim bClf As Boolean
        Dim bCRR As Boolean
        Dim bCnf As Boolean
        Dim bDcg As Boolean
        Dim rs As ADODB.Recordset

        'variables para comprobar las competiciones
        For I = 0 To UBound(Array_Xml)
            Array_Xml(I).iCom = 0
            Array_Xml(I).bCrr = False
            Array_Xml(I).bCrf = False
            Array_Xml(I).bClf = False
            Array_Xml(I).bCnf = False
            Array_Xml(I).bDcg = False
        Next

        ' ReDim without Preserve discards the old contents and, with the row count as upper bound,
        ' leaves one spare element: 5 rows give indices 0 to 4 plus 5. Sacar_Xml_Carrusel_MySQL
        ' stops at UBound - 1 for this reason.
        ReDim Array_Compe(dgvCompe.Rows.Count)

        For I = 0 To dgvCompe.Rows.Count - 1

            Array_Compe(I).iCom = dgvCompe.Item(COL_COM_IDCOMPE, I).Value
            Array_Compe(I).iUnico = dgvCompe.Item(COL_COM_IDUNICO, I).Value

            ' Both branches read the jornada the same way; a phase of "0" is stored as 0 without
            ' conversion.
            If dgvCompe.Item(COL_COM_FAS, I).Value = "0" Then
                Array_Compe(I).iJor = CShort(dgvCompe.Item(COL_COM_JOR, I).Value)
                Array_Compe(I).iFas = 0
            Else
                Array_Compe(I).iJor = CShort(dgvCompe.Item(COL_COM_JOR, I).Value)
                Array_Compe(I).iFas = CShort(dgvCompe.Item(COL_COM_FAS, I).Value)
            End If

            Array_Compe(I).sFec = sFechaCarrusel
            ' Every row starts selected; the real ticks are copied in later by
            ' Actualizar_Competiciones_Activas.
            Array_Compe(I).bSel = True

            sql = "SELECT DISTINCT SiglasProducto FROM Servicios"
            sql = sql & " WHERE idCompe = " & Trim(dgvCompe.Item(COL_COM_IDCOMPE, I).Value)
            sql = sql & "   AND SiglasProducto IN ('CRF', 'CR1','CSF','CNF','CNC', 'CGF', 'DCG')"

            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            bCRR = False
            bCrf = False
            bClf = False
            bCnf = False
            bDcg = False
            Do Until rs.EOF

                If rs.Fields("SiglasProducto").Value = "CRF" Then bCrf = True

                If rs.Fields("SiglasProducto").Value = "CR1" Then bCrf = True

                If rs.Fields("SiglasProducto").Value = "CSF" Then bClf = True

                If rs.Fields("SiglasProducto").Value = "CGF" Then bClf = True

                If rs.Fields("SiglasProducto").Value = "CNF" Then bCnf = True

                If rs.Fields("SiglasProducto").Value = "CNC" Then bCnf = True

                If rs.Fields("SiglasProducto").Value = "DCG" Then bDcg = True
                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing

            ' Array_Xml is indexed by the same row, so it needs at least as many elements as
            ' dgvCompe has rows.
            Array_Xml(I).iCom = dgvCompe.Item(COL_COM_IDCOMPE, I).Value
            Array_Xml(I).bCrf = bCrf
            Array_Xml(I).bClf = bClf
            Array_Xml(I).bCnf = bCnf
            Array_Xml(I).bDcg = bDcg

        Next

    End Sub
    ''' <summary>
    ''' Resets the jornada cell colours, then compares the competition id of each ticked row with
    ''' that of the last ticked row before it. A match paints both jornada cells red and returns
    ''' True: ticked rows with ids 5 and 5 are marked, while an unticked row in between is skipped
    ''' and does not reset the comparison.
    ''' </summary>
    Public Function Ver_Competiciones_Duplicadas() As Boolean
        Dim bDuplicada As Boolean
        Dim sCompe As String
        Dim I As Integer

        sCompe = ""
        bDuplicada = False


        For I = 0 To dgvCompe.RowCount - 1

            dgvCompe.Item(COL_COM_JOR, I).Style.BackColor = Color.White
            dgvCompe.Item(COL_COM_JOR, I).Style.ForeColor = Color.Black

            If dgvCompe.Item(COL_COM_ACT, I).Value = True Then

                If sCompe = dgvCompe.Item(COL_COM_IDCOMPE, I).Value Then
                    dgvCompe.Item(COL_COM_JOR, I - 1).Style.BackColor = Color.Red
                    dgvCompe.Item(COL_COM_JOR, I - 1).Style.ForeColor = Color.White
                    dgvCompe.Item(COL_COM_JOR, I).Style.BackColor = Color.Red
                    dgvCompe.Item(COL_COM_JOR, I).Style.ForeColor = Color.White
                    bDuplicada = True
                End If

                ' sCompe is updated only for ticked rows, so unticked rows are left out of the
                ' comparison.
                sCompe = dgvCompe.Item(COL_COM_IDCOMPE, I).Value

            End If
        Next
        Return bDuplicada


    End Function

    ''' <summary>
    ''' Copies each row's tick and CLF into Array_Compe by index; this relies on
    ''' Comprobar_Servicios_Competiciones having sized the array for the current rows.
    ''' </summary>
    Public Sub Actualizar_Competiciones_Activas()
        Dim I As Int16

        For I = 0 To dgvCompe.Rows.Count - 1
            Array_Compe(I).bSel = dgvCompe.Item(COL_COM_ACT, I).Value
            Array_Compe(I).iClf = dgvCompe.Item(COL_COM_CLF, I).Value
        Next

    End Sub
    ''' <summary>
    ''' Calls Comprobar_Transmisor_Arrancado(True), then stops if the shared bSacarXml is False.
    ''' Otherwise it makes one "CRF" generation call for each ticked competition that has the CRF
    ''' flag. Each call is listed with the time in lstXmlGen and logged; the function returns the
    ''' last value given by Generar_Xml, or NO_XML when no call ran.
    ''' </summary>
    Public Function Sacar_Xml_Carrusel_MySQL(sDesdeDonde As String) As Int16
        Dim iRes As Int16
        Dim sParAdj As String  'parametros
        Dim sSql As String
        Dim sNoArchivo As String
        Dim sHora As String
        Dim I As Int16


        iRes = NO_XML
        Comprobar_Transmisor_Arrancado(True)


        If bSacarXml = False Then
            Exit Function
        End If


        ' One generator instance serves the whole loop and is released after it.
        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL.Generar

        ' Runs to UBound - 1 because Array_Compe has one element more than dgvCompe has rows.
        For I = 0 To (UBound(Array_Compe) - 1)

            If Array_Compe(I).bSel AndAlso Array_Xml(I).bCrf Then
                sSql = ""
                ' Parameters are sent as a query-style string, for example competition 123, phase
                ' 0 and jornada 5 give "COM=123&FAS=0&JOR=5&FEC=" followed by the carousel date.
                sParAdj = "COM=" & Trim(Array_Compe(I).iCom)
                sParAdj = sParAdj & "&FAS=" & Trim(Array_Compe(I).iFas)
                sParAdj = sParAdj & "&JOR=" & Trim(Array_Compe(I).iJor)
                sParAdj = sParAdj & "&FEC=" & Trim(Array_Compe(I).sFec)

                sNoArchivo = ""

                Try
                    iRes = OE_DLL_XML_MYSQL.Generar_Xml(bdMySQL, "CRF", _
                                                         Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", _
                                                         Unidad_OnLine, DirectorioOnline, _
                                                         sParAdj, sNoArchivo)

                Catch ex As Exception
                    ' A failed call does not stop the loop: the message is mailed with the
                    ' competition id from column 2 padded to five digits (123 becomes "00123"),
                    ' and sNoArchivo stays empty for the list entry.
                    sSql = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                    Enviar_Correo("[Carrusel elvitra] Error en la llamada a la dll OE_DLL_XML_MYSQL para generar CRR_" & String.Format("{0:00000}", CInt(dgvCompe.Item(2, I).Value)), sSql)
                End Try

                ' Builds a zero-padded hh:mm:ss text, so 9:05:03 becomes "09:05:03".
                sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
                sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
                sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


                lstXmlGen.Items.Add(">>>> " & sHora & "-" & sNoArchivo)
                ' Scrolls the list to its last entry so the newest file is visible.
                lstXmlGen.TopIndex = lstXmlGen.Items.Count() - 1


                Grabar_Log_Errores("CRF MySQL. " & sNoArchivo & "    desde " & sDesdeDonde)

            End If
        Next
        OE_DLL_XML_MYSQL = Nothing

        Return iRes

    End Function


    ''' <summary>
    ''' Sets up the columns, clears dgvPar, appends the matches of each ticked competition and sorts
    ''' by the date-plus-hour key. When bHoras is True it also rebuilds cbHoras with each hour where
    ''' it first appears in that order.
    ''' </summary>
    Public Sub Sacar_Partidos(ByVal bHoras As Boolean)
        Dim I As Int16
        Dim J As Int16
        Dim sHoraMin As String

        Sacar_Partidos_Competicion_Cabeceras(dgvPar)

        dgvPar.Rows.Clear()

        For J = 0 To dgvCompe.Rows.Count - 1

            If dgvCompe.Item(COL_COM_ACT, J).Value = True Then
                Sacar_Partidos_Competicion_MySQL(dgvPar, J, bHoras)
            End If

        Next

        ' COL_PAR_FECHOR joins yyyymmdd and hhmm as text, so sorting it as text also sorts the
        ' matches in time order.
        dgvPar.Sort(dgvPar.Columns(COL_PAR_FECHOR), System.ComponentModel.ListSortDirection.Ascending)

        'rellenamos el combo de las horas
        If bHoras Then

            ' An hour is added only when it differs from the row before, so sorted hours 1600,
            ' 1600, 1800 give the entries 1600 and 1800.
            sHoraMin = ""
            cbHoras.Items.Clear()

            For I = 0 To dgvPar.RowCount - 1
                If sHoraMin <> dgvPar.Item(COL_PAR_HOR, I).Value Then
                    cbHoras.Items.Add(New addListaIntChar(Trim(dgvPar.Item(COL_PAR_HOR, I).Value), 0, dgvPar.Item(COL_PAR_HOR, I).Value))
                End If
                sHoraMin = dgvPar.Item(COL_PAR_HOR, I).Value
            Next
        End If

        dgvPar.ClearSelection()

    End Sub
    Public Sub Sacar_Partidos_Competicion_MySQL(ByVal dataGrid As DataGridView, ByVal iRow As Int16, bHoras As Boolean)
        'Rellena la parrilla de partidos
        'iRow correspodne a la fila de la grid de competiciones
        Dim rsGarbeto As ADODB.Recordset
        Dim iIdPartidoNuevo As Int16
        Dim sModicado As String
        Dim iTot As Int16
        Dim iFin As Int16
        Dim Token As String


        sModicado = ""
        iIdPartidoNuevo = -1


        iTot = 0
        iFin = 0
        Token = ""

        ' Same date window as the competition list, narrowed to this row's competition, jornada
        ' and phase. Rows are appended to dataGrid without clearing it; the caller does that.
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(dgvCompe.Item(COL_COM_IDCOMPE, iRow).Value)

        sql = sql & "   AND (" & _
                         "(Fecha = '" & sFechaCarrusel & "' AND Hora > '0000') " & _
                      "OR (Fecha = '" & sFechaCarruselMasUno & "' AND Hora < '0100')" & _
                      ")"

        sql = sql & "   AND Jornada = " & Trim(dgvCompe.Item(COL_COM_JOR, iRow).Value)
        sql = sql & "   AND CodFase = " & Trim(dgvCompe.Item(COL_COM_FAS, iRow).Value)

        rsGarbeto = New ADODB.Recordset
        rsGarbeto.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        Do Until rsGarbeto.EOF

            dataGrid.Rows.Add()

            ' A null hour leaves the hour cell empty, and Comprobar_Hora_Partido then treats the
            ' match as not late.
            If Not IsDBNull(rsGarbeto.Fields("Hora").Value) Then
                dataGrid.Item(COL_PAR_HOR, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("Hora").Value)
            End If
            dataGrid.Item(COL_PAR_LOC, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("nbLoc").Value)
            dataGrid.Item(COL_PAR_VIS, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("nbVis").Value)
            dataGrid.Item(COL_PAR_IDLOC, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("idLoc").Value)
            dataGrid.Item(COL_PAR_IDVIS, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("idVis").Value)
            dataGrid.Item(COL_PAR_RES, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("ResLoc").Value) & " - " & Trim(rsGarbeto.Fields("ResVis").Value)
            dataGrid.Item(COL_PAR_RESL, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("ResLoc").Value)
            dataGrid.Item(COL_PAR_RESV, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("ResVis").Value)
            dataGrid.Item(COL_PAR_PENL, dataGrid.Rows.Count - 1).Value = "0"
            dataGrid.Item(COL_PAR_PENV, dataGrid.Rows.Count - 1).Value = "0"
            dataGrid.Item(COL_PAR_PENL, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("PenLoc").Value)
            dataGrid.Item(COL_PAR_PENV, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("PenVis").Value)
            ' The state text comes from array_EST_GS indexed by idEstado, while the numeric state
            ' is kept in COL_PAR_IDEST for later comparison.
            dataGrid.Item(COL_PAR_EST, dataGrid.Rows.Count - 1).Value = Trim(array_EST_GS(rsGarbeto.Fields("idEstado").Value))
            dataGrid.Item(COL_PAR_IDEST, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("idEstado").Value)
            dataGrid.Item(COL_PAR_BTNEST, dataGrid.Rows.Count - 1).Value = "Cambiar de estado"
            dataGrid.Item(COL_PAR_IDCAL, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("idCal").Value)
            dataGrid.Item(COL_PAR_IDCALOP, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("idCalElvitra").Value)
            dataGrid.Item(COL_PAR_IDCOMPE, dataGrid.Rows.Count - 1).Value = Trim(dgvCompe.Item(COL_COM_IDCOMPE, iRow).Value) 'sacamos el idCompe de la gridde competiciones
            dataGrid.Item(COL_PAR_IDCOMPEOP, dataGrid.Rows.Count - 1).Value = Trim(dgvCompe.Item(COL_COM_IDCOMPEOP, iRow).Value) 'sacamos el idCompeOp de la grid de competiciones
            dataGrid.Item(COL_PAR_IDSEASON, dataGrid.Rows.Count - 1).Value = Trim(dgvCompe.Item(COL_COM_IDSEASON, iRow).Value) 'sacamos el idSeason de la grid de competiciones
            dataGrid.Item(COL_PAR_IDTIPOEQU, dataGrid.Rows.Count - 1).Value = Trim(dgvCompe.Item(COL_COM_IDTIPOEQU, iRow).Value) 'tipo de equipao
            dataGrid.Item(COL_PAR_FEC, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("Fecha").Value)
            dataGrid.Item(COL_PAR_JOR, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("Jornada").Value)
            dataGrid.Item(COL_PAR_CODFAS, dataGrid.Rows.Count - 1).Value = Trim(rsGarbeto.Fields("CodFase").Value)

            'LO OCULTAMOS POR LA HORA
            If cbHoras.SelectedIndex >= 0 Then
                ' Hours are compared as text against the selected entry's indice2: "1530" is below
                ' "1600" and is hidden. Hidden rows stay in the grid and are still checked.
                If Trim(rsGarbeto.Fields("Hora").Value) < cbHoras.Items(cbHoras.SelectedIndex).indice2 Then
                    dataGrid.Rows(dataGrid.Rows.Count - 1).Visible = False
                End If
            End If


            ' Matches without a positive idCalElvitra are shown in blue and start unticked.
            If rsGarbeto.Fields("idCalElvitra").Value <= 0 Then
                dataGrid.Item(COL_PAR_LOC, dataGrid.Rows.Count - 1).Style.ForeColor = Color.Blue
                dataGrid.Item(COL_PAR_VIS, dataGrid.Rows.Count - 1).Style.ForeColor = Color.Blue
                dataGrid.Item(COL_PAR_ACT, dataGrid.Rows.Count - 1).Value = False
            Else
                dataGrid.Item(COL_PAR_ACT, dataGrid.Rows.Count - 1).Value = True
            End If

            ' State 0 is the not-yet-started state; if its time has passed plus the margin, the
            ' state cell turns red.
            Select Case rsGarbeto.Fields("idEstado").Value
                Case 0
                    If Comprobar_Hora_Partido(dataGrid.Rows.Count - 1) = False Then
                        dataGrid.Item(COL_PAR_EST, dataGrid.Rows.Count - 1).Style.BackColor = Color.Red
                        dataGrid.Item(COL_PAR_EST, dataGrid.Rows.Count - 1).Style.ForeColor = Color.White
                    End If
            End Select


            'SACAMOS EL EQUIPO ELVITRA
            dataGrid.Item(COL_PAR_IDLOCOP, dataGrid.Rows.Count - 1).Value = Sasar_Equipo_Elvitra(rsGarbeto.Fields("idLoc").Value, iRow)
            dataGrid.Item(COL_PAR_IDVISOP, dataGrid.Rows.Count - 1).Value = Sasar_Equipo_Elvitra(rsGarbeto.Fields("idVis").Value, iRow)

            dataGrid.Item(COL_PAR_TIPOFASE, dataGrid.Rows.Count - 1).Value = Trim(dgvCompe.Item(COL_COM_TIPOFAS, iRow).Value)
            dataGrid.Item(COL_PAR_IDUNICO, dataGrid.Rows.Count - 1).Value = Trim(dgvCompe.Item(COL_COM_IDUNICO, iRow).Value)

            ' Builds the sort key used by Sacar_Partidos, for example a yyyymmdd date followed by
            ' "2030".
            dataGrid.Item(COL_PAR_FECHOR, dataGrid.Rows.Count - 1).Value = Trim(dataGrid.Item(COL_PAR_FEC, dataGrid.Rows.Count - 1).Value) & Trim(dataGrid.Item(COL_PAR_HOR, dataGrid.Rows.Count - 1).Value)


            'miramos si está finalizado
            iTot = iTot + 1

            ' State 7 is counted as finished; after the loop the totals go into the match and
            ' finished columns of the competition row.
            Select Case rsGarbeto.Fields("idEstado").Value
                Case 7
                    iFin = iFin + 1
            End Select

            rsGarbeto.MoveNext()

        Loop

        dgvCompe.Item(COL_COM_NROPAR, iRow).Value = iTot
        dgvCompe.Item(COL_COM_NROFIN, iRow).Value = iFin

        rsGarbeto.Close()
        rsGarbeto = Nothing

    End Sub
    ''' <summary>
    ''' Looks up the Elvitra id of iEqu in the competition's "idEquipo,idEquipoElvitra|..." list. Returns
    ''' -1 when the team is not listed.
    ''' </summary>
    Public Function Sasar_Equipo_Elvitra(ByVal iEqu As Integer, iRow As Int16) As Integer
        Dim iRes As Integer = -1
        Dim spLista() As String
        Dim sLista() As String
        Dim I As Integer

        ' Each "|" piece is split on "," and the first piece whose first number equals iEqu
        ' supplies the second: "12,345|13,346" with iEqu 13 returns 346.
        spLista = Split(dgvCompe.Item(COL_COM_LSTEQU, iRow).Value, "|")

        For I = 0 To spLista.Length - 1
            sLista = Split(spLista(I), ",")
            Select Case CInt(sLista(0))
                Case iEqu
                    ' The text is converted to Integer on assignment.
                    iRes = sLista(1)
                    Exit For
            End Select
        Next I

        Return iRes


    End Function
    ''' <summary>
    ''' Rebuilds the alert list on each run. For every match it rereads Calendario, highlights and
    ''' replaces a changed result, adds a goal alert for each side whose count rose, and highlights
    ''' and alerts a state change. It then stores the new goal counts in the grid so the next run
    ''' compares against them.
    ''' </summary>
    Public Sub Comprobar_Resultados_Carrusel()
        Dim I As Int16
        Dim IdEstado As Int16
        Dim ResLoc As Int16
        Dim ResVis As Int16
        Dim SiglasGarbeto As String
        Dim sPartido As String
        Dim sHoraSacada As String
        Dim bCambio As Boolean
        Dim nuevaAlerta As lista_alertas

        SiglasGarbeto = ""
        sHoraSacada = ""

        lista_de_alertas = New List(Of lista_alertas) ' Limpiamos la lista para cargar los datos de las alertas
        bCambio = False

        'bajamos los partidos
        For I = 0 To dgvPar.RowCount - 1

            ' Change highlights are cleared first, so a colour shows only what changed since the
            ' previous run.
            dgvPar.Item(COL_PAR_CAMRES, I).Style.BackColor = Color.White
            dgvPar.Item(COL_PAR_CAMEST, I).Style.BackColor = Color.White

            IdEstado = 0
            ' The stored goal counts are passed as defaults; if the match record is missing they
            ' come back unchanged, so no goal alert is raised.
            ResLoc = CShort(dgvPar.Item(COL_PAR_RESL, I).Value)
            ResVis = CShort(dgvPar.Item(COL_PAR_RESV, I).Value)
            sHoraSacada = ""
            sPartido = dgvPar.Item(COL_PAR_LOC, I).Value + " - " + dgvPar.Item(COL_PAR_VIS, I).Value


            SiglasGarbeto = Sacar_Resultado_Partido_Garbeto_MySQL(dgvPar.Item(COL_PAR_IDCOMPE, I).Value, dgvPar.Item(COL_PAR_IDCAL, I).Value, sHoraSacada, IdEstado, ResLoc, ResVis)


            ' comparamos los resultados
            If SiglasGarbeto <> dgvPar.Item(COL_PAR_RES, I).Value Then
                dgvPar.Item(COL_PAR_CAMRES, I).Style.BackColor = Color.GreenYellow
                dgvPar.Item(COL_PAR_RES, I).Value = SiglasGarbeto
            End If

            ' Raises at most one alert per side per run: going from 1 to 3 local goals between two
            ' ticks still adds a single local alert, and a lower count adds none.
            If CShort(dgvPar.Item(COL_PAR_RESL, I).Value) < ResLoc Then
                nuevaAlerta = New lista_alertas
                nuevaAlerta.Alerta = "GOL del " + dgvPar.Item(COL_PAR_LOC, I).Value ' añadimos la alerta
                nuevaAlerta.Partido = sPartido ' añadimos el partido
                nuevaAlerta.Resultado = SiglasGarbeto ' añadimos la comparación del resultado
                lista_de_alertas.Add(nuevaAlerta)
                bCambio = True
            End If

            If CShort(dgvPar.Item(COL_PAR_RESV, I).Value) < ResVis Then
                nuevaAlerta = New lista_alertas
                nuevaAlerta.Alerta = "GOL del " + dgvPar.Item(COL_PAR_VIS, I).Value ' añadimos la alerta
                nuevaAlerta.Partido = sPartido ' añadimos el partido
                nuevaAlerta.Resultado = SiglasGarbeto ' añadimos la comparación del resultado
                lista_de_alertas.Add(nuevaAlerta)
                bCambio = True
            End If

            ' comparamos el estado
            If IdEstado >= 0 AndAlso IdEstado <> CShort(dgvPar.Item(COL_PAR_IDEST, I).Value) Then
                dgvPar.Item(COL_PAR_CAMEST, I).Style.BackColor = Color.Yellow
                dgvPar.Item(COL_PAR_EST, I).Value = sHoraSacada
                dgvPar.Item(COL_PAR_IDEST, I).Value = IdEstado
                nuevaAlerta = New lista_alertas
                nuevaAlerta.Alerta = array_EST(IdEstado) ' añadimos la alerta
                nuevaAlerta.Partido = sPartido ' añadimos el partido
                nuevaAlerta.Resultado = SiglasGarbeto ' añadimos la comparación del resultado
                lista_de_alertas.Add(nuevaAlerta)
                bCambio = True
            Else
                ' An unchanged (or missing) state of 0 gets the lateness check again, so a match
                ' becomes red on the first tick after its start time plus five minutes.
                Select Case IdEstado
                    Case 0  'Pte comenzar
                        If Comprobar_Hora_Partido(I) = False Then
                            dgvPar.Item(COL_PAR_EST, I).Style.BackColor = Color.Red
                            dgvPar.Item(COL_PAR_EST, I).Style.ForeColor = Color.White
                        End If
                End Select
            End If

            'parta ocultarlos por la hora
            If cbHoras.SelectedIndex >= 0 Then
                ' Rows are only ever hidden here, never shown again, so rows hidden for an earlier
                ' hour selection stay hidden.
                If Trim(dgvPar.Item(COL_PAR_HOR, I).Value) < cbHoras.Items(cbHoras.SelectedIndex).indice2 Then
                    dgvPar.Rows(I).Visible = False
                End If
            End If

            ' Stored after the comparisons above, which need the previous values.
            dgvPar.Item(COL_PAR_RESL, I).Value = ResLoc
            dgvPar.Item(COL_PAR_RESV, I).Value = ResVis

        Next

    End Sub
    ''' <summary>
    ''' Returns the result as "local - visitor" text, for example "2 - 1", and fills the state text,
    ''' state id and goal counts through ByRef. Without a matching row it returns "-" with state "?"
    ''' and -1, and leaves the goal arguments as they were.
    ''' </summary>
    Public Function Sacar_Resultado_Partido_Garbeto_MySQL(iCom As Integer, idCal As Integer, ByRef sEstado As String, ByRef iEstado As Int16, ByRef iResLoc As Int16, ByRef iResVis As Int16) As String
        Dim SiglasGarbeto As String
        Dim rs As ADODB.Recordset

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCal   = " & Trim(idCal)
        sql = sql & "   AND idCompe = " & Trim(iCom)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        sEstado = "?"
        iEstado = -1
        SiglasGarbeto = "-"

        If rs.EOF = False Then

            SiglasGarbeto = Trim(rs.Fields("ResLoc").Value) & " - " & Trim(rs.Fields("ResVis").Value)

            sEstado = Trim(array_EST_GS(rs.Fields("idEstado").Value))
            iEstado = rs.Fields("idEstado").Value
            iResLoc = rs.Fields("ResLoc").Value
            iResVis = rs.Fields("ResVis").Value
        End If

        rs.Close()
        rs = Nothing

        Return SiglasGarbeto

    End Function
    ''' <summary>
    ''' Returns False only for a match on the carousel day whose start plus five minutes is already
    ''' past, in which case it also queues a message in the first estr_Correo slot with an empty
    ''' subject. A blank hour or a next-day match returns True.
    ''' </summary>
    Public Function Comprobar_Hora_Partido(ByVal iRow As Int16) As Boolean
        Dim sHora As String
        Dim I As Integer
        Dim iHor As Int16
        Dim iMinPar As Int16
        Dim sFec As String
        Dim bRes As Boolean

        ' Reads the row through frmCHK rather than through the grid that the caller is filling.
        sHora = frmCHK.dgvPar.Item(COL_PAR_HOR, iRow).Value
        sFec = frmCHK.dgvPar.Item(COL_PAR_FEC, iRow).Value

        bRes = True

        If Trim(sHora) = "" Then

        Else


            If sFec <> sFechaCarrusel Then
                Return bRes
            End If



            ' Converts hhmm to minutes and adds a five-minute margin: "1830" gives 18*60 + 30 + 5
            ' = 1115, so at 18:36 (1116 minutes) the match counts as late.
            iMinPar = (CShort(Mid(sHora, 1, 2)) * 60) + CShort(Mid(sHora, 3, 2)) + 5

            iHor = (My.Computer.Clock.LocalTime.Hour * 60) + My.Computer.Clock.LocalTime.Minute


            If iMinPar < iHor Then
                bRes = False

                ' Every call that finds the match late takes another free slot, so repeated checks
                ' queue repeated messages until no slot is empty; when none is free nothing is
                ' queued.
                For I = 0 To UBound(estr_Correo)
                    If estr_Correo(I).sAsunto = "" Then
                        estr_Correo(I).sAsunto = "[Carrusel] Partido sin comenzar"
                        estr_Correo(I).sMensaje = " El partido: " + frmCHK.dgvPar.Item(COL_PAR_LOC, iRow).Value + " - " + frmCHK.dgvPar.Item(COL_PAR_VIS, iRow).Value + "<BR>"
                        estr_Correo(I).sMensaje = estr_Correo(I).sMensaje & " debería haber comenzado a las " & Mid(sHora, 1, 2) & ":" & Mid(sHora, 3, 2) & " horas<BR>"
                        Exit For
                    End If
                Next

            End If

        End If


        Return bRes


    End Function

    Public Sub Boton_Comprobar_Pulsado()
        ' Shows only the stop button while the check is running.
        btnComprobar.Visible = False
        btnDetener.Visible = True
    End Sub
    Public Sub Boton_Detener_Pulsado()
        ' Restores the check button and re-enables the buttons that load other dates, transmitters
        ' or matches.
        btnComprobar.Visible = True
        btnDetener.Visible = False
        btnCambioFecha.Enabled = True
        btnCambioTransmisor.Enabled = True
        btnPartidos.Enabled = True
    End Sub

    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************

    Public Sub Cambiar_Carrusel_Estado(iRow As Int16, bSacarXml As Boolean)
        ' Records a manual state change for one match: it inserts a Carrusel row, updates the
        ' state in Calendario, logs it, refreshes the row's state cells and marks the
        ' competition's files. It generates them only when bSacarXml is True; this parameter hides
        ' the shared flag of the same name inside this method.
        Dim bActualizaCal As Boolean = False
        Dim sIP As String = ""
        Dim iEstado As Int16
        Dim sFecRemota As String
        Dim I As Integer

        ' Builds a yyyymmdd-hhmmss timestamp, so 9:05:03 gives the day followed by "-090503".
        sFecRemota = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFecRemota = sFecRemota & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFecRemota = sFecRemota & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        sFecRemota = sFecRemota & "-"
        sFecRemota = sFecRemota & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        sFecRemota = sFecRemota & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sFecRemota = sFecRemota & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        sql = "SELECT * FROM Carrusel"
        sql = sql & " WHERE idCarrusel = 0"

        rsCrr = New ADODB.Recordset
        ' Dynamic cursor and optimistic locking let the recordset take AddNew and Update; the
        ' filter on idCarrusel 0 serves only to open the table's fields.
        rsCrr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rsCrr.AddNew()

        ' Every field not starting with "s_" gets the default from Inicializar_Valores_ADODB
        ' before the specific values below are written.
        For I = 0 To rsCrr.Fields.Count - 1
            'DESCARTAMOS LOS CAMPOS CNO REFERENCIA
            If Mid(rsCrr.Fields(I).Name, 1, 2) <> "s_" Then
                rsCrr.Fields(I).Value = Inicializar_Valores_ADODB(rsCrr.Fields(I))
            End If
        Next
        rsCrr.Fields("FechaReal").Value = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        ' HoraReal comes from the shared sEstadoHora.
        rsCrr.Fields("HoraReal").Value = Trim(sEstadoHora)
        rsCrr.Fields("idCompe").Value = dgvPar.Item(COL_PAR_IDCOMPE, iRow).Value


        ' Both branches copy the jornada; a phase of "0" text is stored as the number 0.
        If dgvPar.Item(COL_PAR_CODFAS, iRow).Value = "0" Then
            rsCrr.Fields("Jornada").Value = dgvPar.Item(COL_PAR_JOR, iRow).Value
            rsCrr.Fields("CodFase").Value = 0
        Else
            rsCrr.Fields("Jornada").Value = dgvPar.Item(COL_PAR_JOR, iRow).Value
            rsCrr.Fields("CodFase").Value = dgvPar.Item(COL_PAR_CODFAS, iRow).Value
        End If


        rsCrr.Fields("idCal").Value = dgvPar.Item(COL_PAR_IDCAL, iRow).Value
        rsCrr.Fields("idCalElvitra").Value = dgvPar.Item(COL_PAR_IDCALOP, iRow).Value

        ' Event, deleted flag and state are set to 0 for every manual row.
        rsCrr.Fields("idEvento").Value = "0"
        rsCrr.Fields("idDeleted").Value = 0
        rsCrr.Fields("idEstado").Value = 0

        ' idAccion is 1000 plus the chosen state for states 1 to 7. States 6 and 7 leave Parte at
        ' its initialized value.
        Select Case iEstadoNuevo
            Case 1
                rsCrr.Fields("Parte").Value = 1
                rsCrr.Fields("idAccion").Value = 1001
                rsCrr.Fields("Minuto").Value = 1
                rsCrr.Fields("Segundo").Value = 0
            Case 2
                rsCrr.Fields("Parte").Value = 1
                rsCrr.Fields("idAccion").Value = 1002
                rsCrr.Fields("Minuto").Value = 47
                rsCrr.Fields("Segundo").Value = 0
            Case 3
                rsCrr.Fields("Parte").Value = 2
                rsCrr.Fields("idAccion").Value = 1003
                rsCrr.Fields("Minuto").Value = 1
                rsCrr.Fields("Segundo").Value = 0
            Case 4
                rsCrr.Fields("Parte").Value = 3
                rsCrr.Fields("idAccion").Value = 1004
                rsCrr.Fields("Minuto").Value = 1
                rsCrr.Fields("Segundo").Value = 0
            Case 5
                rsCrr.Fields("Parte").Value = 4
                rsCrr.Fields("idAccion").Value = 1005
                rsCrr.Fields("Minuto").Value = 1
                rsCrr.Fields("Segundo").Value = 0
            Case 6
                rsCrr.Fields("idAccion").Value = 1006
                rsCrr.Fields("Minuto").Value = 1
                rsCrr.Fields("Segundo").Value = 0
            Case 7
                rsCrr.Fields("idAccion").Value = 1007
                rsCrr.Fields("Minuto").Value = 47
                rsCrr.Fields("Segundo").Value = 0
        End Select


        ' iEstado holds the action code, for example 1003 for state 3; subtracting 1000 gives back
        ' the state used to index array_EST_GS below.
        iEstado = rsCrr.Fields("idAccion").Value
        ' UsrAlta records the timestamp, "MANUAL", the user id and the machine, separated by "-".
        rsCrr.Fields("UsrAlta").Value = sFecRemota & "-" & "MANUAL-" & Nid_Usuario & "-" & Maquina

        rsCrr.Update()
        rsCrr.Close()
        rsCrr = Nothing

        sIP = ""

        ' Log line in the form "-ALTA-MANUAL-<state text>-<local> - <visitor>".
        sIP = "-ALTA-MANUAL-" & Trim(array_EST_GS(iEstado - 1000)) & "-"
        sIP = sIP & frmCHK.dgvPar.Item(COL_PAR_LOC, iRow).Value & " - "
        sIP = sIP & frmCHK.dgvPar.Item(COL_PAR_VIS, iRow).Value

        Grabar_Log_Goleadores(sIP)

        frmCHK.dgvPar.Item(COL_PAR_CAMEST, iRow).Style.BackColor = Color.White

        ' Returns the match's opcQuiniela value, which is passed on to Marcar_Ficheros_Xml.
        bActualizaCal = Cambiar_Carrusel_Estado_Calendario_MySQL(iRow, iEstado)

        ' actualizamos los datos de partidos
        frmCHK.dgvPar.Item(COL_PAR_EST, iRow).Value = Trim(array_EST_GS(iEstado - 1000))
        frmCHK.dgvPar.Item(COL_PAR_IDEST, iRow).Value = Trim(iEstado - 1000)


        ' The state-change cell is set to yellow after the grid update, the same colour a detected
        ' state change gets in Comprobar_Resultados_Carrusel.
        frmCHK.dgvPar.Item(COL_PAR_CAMEST, iRow).Style.BackColor = Color.Yellow

        'PONEMOS LOS FICHEROS cambios estado
        Marcar_Ficheros_Xml(frmCHK.dgvPar.Item(COL_PAR_IDCOMPE, iRow).Value, 1001, iEstado, bActualizaCal)

        'sacamos LOs XML
        If bSacarXml Then
            ' Only a single-match change generates here; the hour-wide change in
            ' btnCambioEstado_Click passes False and generates once afterwards.
            Sacar_Ficheros_Xml(lstXmlGen)
        End If

    End Sub
    ''' <summary>
    ''' Sets the Calendario state to iEst - 1000 (1007 becomes 7), recomputes Clf from the stored
    ''' goals and penalties, and returns the record's opcQuiniela value. If anything fails, the
    ''' error and the SQL text are mailed and the value reached so far is returned, False if the row
    ''' was never read.
    ''' </summary>
    Public Function Cambiar_Carrusel_Estado_Calendario_MySQL(iRow As Int16, iEst As Int16) As Boolean
        Dim bActualiza As Boolean = False
        Dim rs As ADODB.Recordset

        Dim iResLoc As Int16
        Dim iResVis As Int16
        Dim iPenLoc As Int16
        Dim iPenVis As Int16


        sql = ""

        Try

            sql = "SELECT * FROM Calendario"
            sql = sql & " WHERE idCal   = " & Trim(dgvPar.Item(COL_PAR_IDCAL, iRow).Value)
            sql = sql & "   AND idCompe = " & Trim(dgvPar.Item(COL_PAR_IDCOMPE, iRow).Value)


            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            bActualiza = False

            If rs.EOF = False Then

                rs.Fields("idEstado").Value = iEst - 1000

                bActualiza = rs.Fields("opcQuiniela").Value 'actualizamos si tiene quiniela
                iResLoc = rs.Fields("ResLoc").Value
                iResVis = rs.Fields("ResVis").Value
                iPenLoc = rs.Fields("PenLoc").Value
                iPenVis = rs.Fields("PenVis").Value

                'VER SI CLASIFICADO A PARTE IDA/vuelta
                iTipoFase = dgvPar.Item(COL_PAR_TIPOFASE, iRow).Value
                rs.Fields("Clf").Value = Comprobar_Clasificacado_Eliminatoria_MySQL(rs.Fields("idCompe").Value, rs.Fields("CodFase").Value, rs.Fields("Jornada").Value, rs.Fields("idLoc").Value, rs.Fields("idVis").Value, _
                                                                            iResLoc, iResVis, iPenLoc, iPenVis)

                rs.Update()

            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception

            Dim sDes As String

            ' The mail is sent inside its own Try, so a failure there is dropped and the method
            ' still returns.
            Try
                sDes = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                sDes = sDes & "sql=" & Trim(sql) & "<BR>"
                Enviar_Correo_MySQL("[Carrusel elvitra] Error en la llamada A Cambiar_Carrusel_Estado_Calendario_MySQL", sDes)
            Catch ex2 As Exception
            End Try
        End Try
        Return bActualiza
    End Function
    Private Sub TimerCheck_Tick(sender As System.Object, e As System.EventArgs) Handles TimerCheck.Tick
        ' Each tick runs the same full comparison that btnComprobar runs once at start.
        Comprobar_Resultados_Carrusel()
    End Sub

    Private Sub cbHoras_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbHoras.SelectedIndexChanged
        Dim iRow As Int16

        ' Hides every row whose hour text is below the chosen hour; rows are never shown again
        ' here, so picking an earlier hour after a later one does not bring back rows hidden
        ' before.
        For iRow = 0 To dgvPar.RowCount - 1
            If dgvPar.Item(COL_PAR_HOR, iRow).Value < cbHoras.SelectedItem.indice2 Then
                dgvPar.Rows(iRow).Visible = False
            End If
        Next iRow

    End Sub
End Class

' A form for choosing a sport, then one of its competitions, then ticking table rows of that
' competition; each ticked row is passed to the library's Generar_Xml call, and the start time,
' end time and elapsed time of each call are logged in dgvXml. Loading copies the sport list from
' frmEditor, and the selection change fills the competition grid. A competition click fills
' dgvTablas and ticks every row. The transmitter combo sets Variables_Comunes.Unidad_OnLine, which
' the generate button uses as the output drive, so a machine must be chosen first. Module-level
' state such as sqltmp, odbcAdapter, odbcMysql, bCheckCom and iNroCheckCom is shared by these
' handlers.
Imports OE_DLL_XML_MYSQL_64
Imports System.Data.Odbc
Public Class frmXml

    Private Sub frmXml_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Short

        ' Opens at the same screen position as the editor form.
        Me.Top = frmEditor.Top
        Me.Left = frmEditor.Left

        ' Each item is rebuilt as a new addLista from nombre, indice and indice2, so selecting
        ' here leaves the editor's combo untouched.
        cb_idDeporte.Items.Clear()
        For i = 0 To frmEditor.cb_idDeporte.Items.Count - 1
            cb_idDeporte.Items.Add(New addLista(frmEditor.cb_idDeporte.Items(i).nombre, frmEditor.cb_idDeporte.Items(i).indice, frmEditor.cb_idDeporte.Items(i).indice2))
        Next
        ' Matching is by indice, not by position. Setting SelectedIndex raises
        ' SelectedIndexChanged, which loads the competitions for that sport.
        If frmEditor.cb_idDeporte.SelectedIndex >= 0 Then
            For i = 0 To cb_idDeporte.Items.Count - 1
                If cb_idDeporte.Items(i).indice = frmEditor.cb_idDeporte.SelectedItem.indice Then
                    cb_idDeporte.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        ' Reset so the first competition click adds the checkbox column to dgvTablas.
        bCheckCom = False

        Call Cargar_Cabeceras_DataGrid_Xml(dgvXml)
        Call Sacar_Maquinas_Transmisor_Combo(cbTrans)
    End Sub
    Private Sub cb_idDeporte_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_idDeporte.SelectedIndexChanged
        If cb_idDeporte.SelectedIndex >= 0 Then
            Call Sacar_Competiciones(dgvCom, cb_idDeporte.SelectedItem.indice)
        End If
    End Sub
    ''' <summary>
    ''' Lists each distinct competition that has Servicios rows for the sport with idServicio and
    ''' idTabla above zero. The LEFT JOIN keeps ids missing from Competiciones, and IFNULL gives
    ''' them a blank name. Rows are ordered by name. If the query fails, the error is shown and the
    ''' grid keeps its previous data without being reformatted.
    ''' </summary>
    Sub Sacar_Competiciones(ByVal dgv As DataGridView, ByVal iDep As Short)
        Dim dataset As New DataSet

        sqltmp = "SELECT DISTINCT SER.idCompe" & _
                 ", IFNULL(COM.nbCompe,'')  as nbCompe" & _
                 " FROM Servicios SER" & _
                 " LEFT OUTER JOIN Competiciones COM     ON SER.idCompe  = COM.idCompe" & _
                 "  WHERE idServicio > 0" & _
                 "    AND idDeporte = " & Trim(CStr(iDep)) & _
                 "    AND idTabla > 0" & _
                 " ORDER BY nbCompe"
        odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
        Try
            odbcAdapter.Fill(dataset)
            dgv.DataSource = dataset.Tables(0).DefaultView
        Catch ex1 As Exception
            MessageBox.Show(ex1.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' These column names must match the aliases returned by the query above.
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 300
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Header clicks come with RowIndex -1 and are ignored.
    ''' </summary>
    Private Sub dgvCom_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellClick
        If e.RowIndex >= 0 Then
            Call Cargar_Tablas(dgvTablas, dgvCom.Item("idCompe", e.RowIndex).Value)
            ' bCheckCom makes sure the chkCom column is created only on the first competition
            ' click.
            If bCheckCom = False Then
                bCheckCom = True
                Call Crear_CheckBoxColumn_Datagrid(dgvTablas, "chkCom")
            End If
            iNroCheckCom = 0
            chkTodas.Checked = True
            ' Called explicitly because setting Checked to True raises no CheckedChanged event
            ' when it is already True. Without this call, the rows of a second competition would
            ' stay unticked.
            Call chkTodas_CheckedChanged(chkTodas, EventArgs.Empty)
            ' btnXml later reads the competition id from this text box as the COM value.
            txt_idCmpe.Text = dgvCom.Item("idCompe", e.RowIndex).Value
        End If


    End Sub

    Private Sub dgvCom_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellContentClick

    End Sub
    ''' <summary>
    ''' Returns one row per distinct product initials, table and team for the competition, ordered
    ''' by initials and then by table. The team name is blank when idEquipo is 0 or has no match in
    ''' Equipos.
    ''' </summary>
    Sub Cargar_Tablas(ByVal dgv As DataGridView, ByVal iCom As Integer)
        Dim dataset As New DataSet

        sqltmp = "SELECT DISTINCT SER.siglasProducto" & _
                 ", SER.idTabla" & _
                 ", IFNULL(CLF.nbTabla,'')  as nbTabla" & _
                 ", CASE SER.idEquipo " & _
                 "    WHEN 0 THEN ''" & _
                 "    ELSE   IFNULL(nbEquipo,'') " & _
                 "  END as nbEquipo" & _
                 ", SER.idEquipo" & _
                 " FROM Servicios SER" & _
                 " LEFT OUTER JOIN ClasificacionesXml CLF     ON CLF.idTabla  = SER.idTabla" & _
                 " LEFT OUTER JOIN Equipos            EQU     ON EQU.idEquipo = SER.idEquipo" & _
                 "  WHERE idCompe = " & Trim(CStr(iCom)) & _
                 "    AND SER.idTabla > 0" & _
                 " ORDER BY SER.siglasProducto, SER.idTabla"

        odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
        Try
            odbcAdapter.Fill(dataset)
            dgv.DataSource = dataset.Tables(0).DefaultView
        Catch ex1 As Exception
            MessageBox.Show(ex1.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns("siglasProducto").Width = 50
        dgv.Columns("idTabla").Width = 50
        dgv.Columns("nbTabla").Width = 300
        dgv.Columns("idTabla").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idTabla").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("siglasProducto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.ClearSelection()
    End Sub


    ''' <summary>
    ''' Copies the checkbox state into each row's chkCom cell. With no rows loaded, the loop does
    ''' not run.
    ''' </summary>
    Private Sub chkTodas_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTodas.CheckedChanged
        Dim i As Short
        For i = 0 To dgvTablas.RowCount - 1
            dgvTablas.Item("chkCom", i).Value = chkTodas.Checked
        Next

    End Sub

    ''' <summary>
    ''' Wired to both btnXml and Button1. It needs a chosen transmitter and at least one ticked row.
    ''' The ticked rows are counted from the cells themselves, not from iNroCheckCom.
    ''' </summary>
    Private Sub btnXml_Click(sender As System.Object, e As System.EventArgs) Handles btnXml.Click, Button1.Click
        Dim sValores As String = ""
        Dim scadena As String = ""
        Dim i As Short = 0
        Dim ichkGen As Short = 0
        Dim iTime_Ini As Integer = 0

        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'Compruebo si hay alguna marcada
        For i = 0 To dgvTablas.RowCount - 1
            If dgvTablas.Item("chkCom", i).Value = True Then
                ichkGen = ichkGen + 1
            End If
        Next
        If ichkGen = 0 Then
            MsgBox("DEBES DE ELEGIR ALGÚN 'DCF' y/o 'OCF' PARA GENERAR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' One library instance serves the whole run and is released after the loop.
        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64


        For i = 0 To dgvTablas.RowCount - 1
            If dgvTablas.Item("chkCom", i).Value = True Then
                iTime_Ini = Time_Inicio(dgvXml, Trim(dgvTablas.Item("idTabla", i).Value), Trim(dgvTablas.Item("siglasProducto", i).Value))
                sValores = ""
                ' Builds the parameter string for the call. For example, competition 12, table 3,
                ' initials ABC and team 0 give "COM=12&TABLA=3&SIGLAS=ABC&EQU=0".
                scadena = "COM=" & Trim(txt_idCmpe.Text)
                scadena = scadena & "&TABLA=" & Trim(dgvTablas.Item("idTabla", i).Value)
                scadena = scadena & "&SIGLAS=" & Trim(dgvTablas.Item("siglasProducto", i).Value)
                scadena = scadena & "&EQU=" & Trim(dgvTablas.Item("idEquipo", i).Value)
                ' A return value of 0 means success. Any other value is treated as an error, and
                ' the text left in sValores is shown.
                Dim iEr As Short = OE_DLL_XML_MYSQL.Generar_Xml(odbcMysql, "RKG", Variables_Comunes.Unidad_Servidor, Variables_Comunes.Unidad_Servidor,
                                                   "\Drasara\Flash\", Variables_Comunes.Unidad_OnLine, "\Drasara\Online\",
                                                     scadena, sValores)
                ' Must follow Time_Inicio, because it writes to the last row of dgvXml, which
                ' Time_Inicio just added.
                Time_Fin(dgvXml, iTime_Ini, iEr)
                If iEr = 0 Then

                    If Trim(sValores) = "" Then

                    End If
                Else
                    sValores = "ERROR!!. " & sValores
                    ' Each failing row shows its own message, and the loop then continues with the
                    ' next ticked row.
                    MsgBox(sValores, MsgBoxStyle.Critical, "")
                End If
            End If
        Next
        OE_DLL_XML_MYSQL = Nothing
        ' Shown after the loop even when some rows failed.
        MsgBox("FICHEROS GENERADOS EN  " & Variables_Comunes.Unidad_OnLine & "\Drasara\Online\")
        Exit Sub
    End Sub


    ''' <summary>
    ''' The grid is ReadOnly, so ticking is done in code. iNroCheckCom goes down when a ticked cell
    ''' is cleared and up when an unticked one is set, and then the cell value is flipped.
    ''' </summary>
    Private Sub dgvTablas_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTablas.CellClick
        Dim scolName As String
        Dim ValueCelda As Object
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            ' a) miro si es la columna del checkbox
            scolName = dgvTablas.Columns(e.ColumnIndex).Name
            If scolName = "chkCom" Then
                ValueCelda = dgvTablas.Item(e.ColumnIndex, e.RowIndex).Value
                'Miro si ya está chequeado para sumar o restar
                If ValueCelda = True Then
                    iNroCheckCom = iNroCheckCom - 1
                ElseIf ValueCelda = False Then
                    iNroCheckCom = iNroCheckCom + 1
                End If
                dgvTablas.Item(e.ColumnIndex, e.RowIndex).Value = Not dgvTablas.Item(e.ColumnIndex, e.RowIndex).Value
            End If
        End If
    End Sub


    Private Sub dgvTablas_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTablas.CellContentClick

    End Sub

    ''' <summary>
    ''' Any existing columns named C0, C1 and so on are removed. The loop limit is fixed from
    ''' ColumnCount before the first removal.
    ''' </summary>
    Sub Cargar_Cabeceras_DataGrid_Xml(ByVal dataGrid As Windows.Forms.DataGridView)
        Dim i As Short
        Dim iMaxParticipantes As Integer = 50
        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(CStr(i)))
            Next
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' With iMaxParticipantes at 50, this adds columns c0 through c51, which is 52 columns.
        ' Only the first five get real headers: initials, table, start, end and elapsed time.
        For i = 0 To iMaxParticipantes + 1
            dataGrid.Columns.Add("c" & Trim(CStr(i)), "c" & Trim(CStr(i)))
            dataGrid.Columns(i).Width = 80
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i

        dataGrid.Columns(0).HeaderText = "xml"
        dataGrid.Columns(1).HeaderText = "idTabla"
        dataGrid.Columns(2).HeaderText = "H.Inico"
        dataGrid.Columns(3).HeaderText = "H.Fin"
        dataGrid.Columns(4).HeaderText = "Tiempo"

        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dataGrid.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub

    ''' <summary>
    ''' Appends a log row with the initials in column 0, the value passed as iCom (the table id) in
    ''' column 1 and the start time as HH:mm:ss in column 2. It returns TickCount in milliseconds
    ''' for Time_Fin.
    ''' </summary>
    Function Time_Inicio(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal sSiglas As String) As Integer
        Dim stime As String
        Dim iTime_Ini As Integer = 0
        iTime_Ini = My.Computer.Clock.TickCount

        stime = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        dgv.Rows.Add()
        dgv.Item(1, dgv.RowCount - 1).Value = Trim(CStr(iCom))
        dgv.Item(0, dgv.RowCount - 1).Value = sSiglas
        dgv.Item(2, dgv.RowCount - 1).Value = stime
        ' Repaints so the new row is visible before the long library call holds the UI thread.
        Me.Refresh()
        Return iTime_Ini
    End Function
    ''' <summary>
    ''' Fills in the last log row. On success, column 3 gets the end time and column 4 the elapsed
    ''' time. On failure, column 3 shows a red ERROR cell and no elapsed time is written.
    ''' </summary>
    Sub Time_Fin(ByVal dgv As DataGridView, ByVal iTime_Ini As Integer, ByVal iError As Short)
        Dim stime As String
        Dim iTime_Fin As Integer = 0
        iTime_Fin = My.Computer.Clock.TickCount

        stime = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        If iError = 0 Then
            dgv.Item(3, dgv.RowCount - 1).Value = stime
            ' Elapsed milliseconds are split into seconds and a three-digit remainder. For
            ' example, a start of 1000 and an end of 3450 give 2450, shown as "2.450".
            dgv.Item(4, dgv.RowCount - 1).Value = Trim(CStr((iTime_Fin - iTime_Ini) \ 1000)) & "." & String.Format("{0:000}", (iTime_Fin - iTime_Ini) Mod 1000)
        Else
            dgv.Item(3, dgv.RowCount - 1).Value = "ERROR"
            dgv.Item(3, dgv.RowCount - 1).Style.BackColor = Color.Red
            dgv.Item(3, dgv.RowCount - 1).Style.ForeColor = Color.White
        End If
        ' Once there are at least three rows, the grid scrolls so the newest three stay in view.
        If dgv.RowCount - 3 >= 0 Then
            dgv.FirstDisplayedScrollingRowIndex = (dgv.RowCount - 3)
        End If
        Me.Refresh()
    End Sub

    Private Sub cbTrans_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTrans.SelectedIndexChanged
        'Fija el área de trabajo en donde va a trabajar.
        Dim id_equi_sel As String
        Dim pc_name As String
        If cbTrans.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un transmisor.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        ' indice2 holds the machine's drive or share path for the chosen transmitter.
        id_equi_sel = cbTrans.SelectedItem.indice2

        pc_name = My.Computer.Name 'Nombre del equipo.

        ' A case-insensitive check of whether the path contains the local computer name. For
        ' example, "\\PC01" on a machine named PC01 becomes "c:", so the directory is
        ' "c:\drasara\online".
        If InStr(UCase(id_equi_sel), UCase(pc_name)) > 0 Then
            id_equi_sel = "c:" 'Ruta de la máquina donde estoy trabajando.
        End If

        ' Unidad_OnLine is set before the existence check, so it keeps the new value even when the
        ' check fails. DirectorioOnline then gets no trailing backslash.
        Variables_Comunes.Unidad_OnLine = id_equi_sel
        Variables_Comunes.DirectorioOnline = id_equi_sel & "\drasara\online"

        ' Verifica si la carpeta existe
        If Not My.Computer.FileSystem.DirectoryExists(Variables_Comunes.DirectorioOnline) Then
            MsgBox("El directorio: " & Variables_Comunes.DirectorioOnline, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Variables_Comunes.DirectorioOnline = Variables_Comunes.DirectorioOnline & "\"

    End Sub
End Class

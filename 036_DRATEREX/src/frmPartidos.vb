' The form lets the user choose a sport, a date and a competition, lists that competition's
' matches for the date in dgvPar, and produces a graphic for each match the user ticks. On load,
' it loads the sports grid and the competitions for sport code 1 on today's date. Picking a sport
' or a date reloads dgvCom and empties dgvPar. Clicking a competition loads its matches and adds
' the chkPar checkbox column once. txtFechaTareas holds the date as D-M-A text and is converted to
' AMD before each match query, and CodigoDeporte carries the chosen sport between handlers.
Imports GARRITOR

Public Class frmPartidos

    Private Sub frmPartidos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = frmMenuWelrodorLio.Top
        Me.Left = frmMenuWelrodorLio.Left


        ' Reset so that the chkPar checkbox column is added to dgvPar only after the first
        ' competition's matches have been loaded.
        bCheckPar = False
        '---- Propiedades del formulario
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        ' UCase makes the test case-insensitive, so both "c:" and "C:" show "Local" instead of the
        ' drive.
        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items(3).Text = "Local"
        End If

        '---- Manejar DataGridView ----
        Cargar_Deportes_DataGrid(dgvDep, "", False)
        '---- Poner nombre_Deporte ----
        txt_nbDeporte.Text = "Fútbol"
        ' Default sport shown on opening; only dgvDep_CellClick changes CodigoDeporte afterwards.
        CodigoDeporte = 1
        '---- Cabeceras COMPETICIÓN
        Cargar_Cabeceras_DataGrid_Compe(dgvCom)
        '---- Cabeceras PARTIDOS
        txtFechaTareas.Text = Formatear_Fechas(sFechaHoy, "AMD", "D-M-A")
        Cargar_Competiciones(CodigoDeporte)

        'Activar DrawMode
        lstLog.DrawMode = DrawMode.OwnerDrawFixed

    End Sub


    Private Sub dgvCom_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellClick

        ' Header clicks arrive with RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub


        ' A row with a blank competition name is rejected before any text box is changed.
        If Trim(dgvCom.Item(COL_COM_COM, e.RowIndex).Value) = "" Then
            MsgBox("COMPETICIÓN INCORRECTA", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        txt_nbCompe.Text = Trim(dgvCom.Item(COL_COM_COM, e.RowIndex).Value)
        txt_idCompe.Text = Trim(dgvCom.Item(COL_COM_IDCOM, e.RowIndex).Value)

        ' Hidden so the match grid underneath becomes visible.
        dgvCom.Visible = False

        '---- Sacar Partidos
        Dim fg1 As String = Formatear_Fechas(txtFechaTareas.Text, "D-M-A", "AMD")
        Resultados_Sacar_Partidos_Calendario(dgvPar, CodigoDeporte, txt_idCompe.Text, fg1)

        ' Without this flag, each competition click would add another checkbox column.
        If bCheckPar = False Then
            bCheckPar = True
            '--- Incluir checkbox de Datagridview
            Crear_CheckBoxColumn_Datagrid(dgvPar, "chkPar")
        End If

    End Sub

    Private Sub dgvCom_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellContentClick


    End Sub

    Private Sub menuBtnFec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuBtnFec.Click

        ' Acts as a toggle; the competition grid is hidden first so it does not overlap the
        ' calendar.
        If MonthCalendar1.Visible = False Then
            dgvCom.Visible = False
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        Else
            MonthCalendar1.Visible = False
        End If

    End Sub

    Private Sub btnCom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCom.Click

        If dgvCom.Visible = False Then
            dgvCom.BringToFront()
            dgvCom.Visible = True
        Else
            dgvCom.Visible = False
        End If
    End Sub

    Sub Cargar_Competiciones(ByVal iDep As Short)

        Dim itemMes As Short = -1
        itemMes = 0
        ' Loads competitions for the sport and the date text, ordered by sport id and then
        ' competition name.
        Cargar_Calendario_Compe_DataGrid(dgvCom, iDep, txtFechaTareas.Text, "", "idDeporte, nbCompe", itemMes)

    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged


    End Sub

    Private Sub MonthCalendar1_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected

        ' The picked day becomes the new working date in D-M-A form, used by later match queries.
        txtFechaTareas.Text = Formatear_Fechas(MonthCalendar1.SelectionStart, "D/M/A", "D-M-A")
        MonthCalendar1.Visible = False

        dgvCom.Visible = True

        Cargar_Competiciones(CodigoDeporte)

        ' Matches shown so far belong to the previous date, so they are cleared until a
        ' competition is picked again.
        dgvPar.DataSource = Nothing

    End Sub

    Private Sub chkMarcar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMarcar.CheckedChanged

        ' Applies chkMarcar's state to every row, colouring ticked rows LimeGreen and unticked
        ' ones white, as a single cell click does.
        For i As Short = 0 To dgvPar.RowCount - 1
            dgvPar("chkPar", i).Style.BackColor = Color.White
            dgvPar("chkPar", i).Value = chkMarcar.Checked
            If dgvPar("chkPar", i).Value = True Then
                dgvPar("chkPar", i).Style.BackColor = Color.LimeGreen
            End If
        Next

    End Sub

    Private Sub btnDep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDep.Click

        dgvCom.Visible = False
        If dgvDep.Visible = False Then
            dgvDep.Visible = True
        Else
            dgvDep.Visible = False
        End If

    End Sub

    Private Sub dgvDep_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDep.CellClick

        If e.RowIndex < 0 Then Exit Sub

        txt_nbDeporte.Text = Trim(dgvDep.Item("nbDeporte", e.RowIndex).Value)
        ' The sport id is read as text and converted to Short for the competition and match
        ' queries.
        CodigoDeporte = CShort(Trim(dgvDep.Item("idDeporte", e.RowIndex).Value))

        dgvDep.Visible = False
        dgvCom.Visible = True

        Cargar_Competiciones(CodigoDeporte)

        dgvPar.DataSource = Nothing

    End Sub

    Private Sub dgvDep_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDep.CellContentClick


    End Sub


    Private Sub btnGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerar.Click

        Dim iComp As Integer, iJor As Short, iFas As Short
        Dim iLoc As Integer, iVis As Integer
        Dim iModo As Short


        ' Illustrator is started once, before the loop, rather than once per match.
        Arrancar_Illustrator_CS4()

        For i As Short = 0 To dgvPar.RowCount - 1
            ' Only ticked rows are sent; each call passes the competition id from txt_idCompe
            ' together with the row's round, phase, home id and away id, using mode 1.
            If dgvPar.Item("chkPar", i).Value = True Then
                iComp = txt_idCompe.Text
                iJor = dgvPar.Item("Jornada", i).Value
                iFas = dgvPar.Item("codFase", i).Value
                iLoc = dgvPar.Item("idLoc", i).Value
                iVis = dgvPar.Item("idVis", i).Value
                iModo = 1

                Sacar_Grafico_WelrodorLio_Partidos(Me, iComp, iJor, iFas, iLoc, iVis, iModo)

            End If
        Next

    End Sub

    Private Sub dgvPar_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPar.CellClick

        ' Header clicks and row-header clicks give negative indexes and are skipped.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub

        '--Seleccionado Columna
        Dim sColName As String = dgvPar.Columns(e.ColumnIndex).Name

        'aqui el codigo para las columnas
        Select Case sColName
            Case "chkPar"
                If Trim(dgvPar.Item("chkPar", e.RowIndex).Value) <> "" Then
                End If

                dgvPar.Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.White
                ' Clicking a checkbox cell flips its value; white is reset first so an unticked
                ' row loses its green.
                dgvPar.Item(e.ColumnIndex, e.RowIndex).Value = Not dgvPar.Item(e.ColumnIndex, e.RowIndex).Value
                If dgvPar.Item(e.ColumnIndex, e.RowIndex).Value = True Then
                    dgvPar.Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LimeGreen
                End If

                '--- Limpiar selección
                dgvPar.ClearSelection()

        End Select


    End Sub

    Private Sub dgvPar_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPar.CellContentClick

    End Sub


    Private Sub lstLog_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstLog.DrawItem

        ' The list raises DrawItem with index -1 when it has nothing to draw.
        If e.Index < 0 Then Exit Sub

        'PintarAviso
        If lstLog.Items(e.Index).indice2 = 99 Then
            Using fBold As New Font(e.Font, FontStyle.Bold)
                e.Graphics.DrawString(lstLog.Items(e.Index).ToString(), fBold, Brushes.Red, e.Bounds)
            End Using
        Else
            e.Graphics.DrawString(lstLog.Items(e.Index).ToString(), e.Font, Brushes.Black, e.Bounds)
        End If

    End Sub

    Private Sub lstLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLog.SelectedIndexChanged

    End Sub
End Class

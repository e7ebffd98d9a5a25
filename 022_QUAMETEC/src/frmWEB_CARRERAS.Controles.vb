' Drives the result-entry screen: choosing a competition fills the stage combo from Calendario,
' choosing a stage checks its date against sFechaHoy and loads the test combo, and choosing a test
' reads from CalendarioPruebasPlantilla which grid columns hold position, bib, name and result.
' Those column numbers are kept as text in txtColPto, txtColDor, txtColNom and txtColRes, and
' later grid actions convert them with CShort, so a test must be chosen before the grid tools are
' used. Clicks and the right-click menu store the target row in iRowJugador, which the rider
' lookup and row deletion then act on. The buttons number positions, add "+" to results, open the
' paste dialog and import a CSV, enabling saving only when the import reports no errors.
Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridView
Imports System.Drawing.Drawing2D

Imports System.Data.DataTable
Imports System.Data.Odbc

Imports _32_DLL_CLASIFICACIONES
Imports _32_DLL_XML_MYSQL


Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    ''**********************************************************************************
    '' RUTINAS DEL COMBO DE COMPETICIONES
    ''**********************************************************************************
    Private Sub cbCompe_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        Dim Dta As System.Data.DataTable
        Dim i As Integer
        Dim iJorActiva As Short = -1
        Dim Sql As String

        ' With no competition selected there is nothing to load, and the stage list is left as it
        ' was.
        If cbCom.SelectedIndex < 0 Then Exit Sub

        ' Emptied first so stages from the previously chosen competition never stay in the list.
        cbJor.Items.Clear()

        ' ODBC parameters are positional: each "?" takes the next value added to the command, so
        ' the order of AddWithValue calls must follow the order of the placeholders.
        Sql = "SELECT * FROM Calendario"
        Sql = Sql & " WHERE idCompe = ?"
        Sql = Sql & " ORDER BY Jornada"

        Dta = New System.Data.DataTable
        Try
            Dim adp As New OdbcDataAdapter(Sql, odbcMysql)
            adp.SelectCommand.Parameters.AddWithValue("idCompe", Trim(cbCom.SelectedItem.indice))
            adp.Fill(Dta)
            adp.Dispose()
        Catch ex As Exception
            ' On a query error the message shows the SQL and exception, and the stage combo stays
            ' empty.
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To Dta.Rows.Count - 1
            ' Stage numbers are padded to two digits, so stage 7 shows as "07 - " followed by
            ' nbLoc, and the list keeps Jornada order from the query.
            cbJor.Items.Add(New addLista(String.Format("{0:00}", Dta.Rows(i).Item("Jornada")) + " - " + Dta.Rows(i).Item("nbLoc"), Dta.Rows(i).Item("Jornada"), Dta.Rows(i).Item("idCal")))
        Next i
        Dta = Nothing

        ' iJorActiva is still -1 here, so no stage is selected until the match below or the user
        ' picks one; the stage handler exits at once on -1.
        cbJor.SelectedIndex = iJorActiva

        ''DESBLOQUEAR BOTONES
        btnPegar.Enabled = True

        ' For these origins the stage whose indice equals txt_Jornada is reselected; txt_Jornada
        ' must hold an integer or CInt throws. Setting SelectedIndex fires
        ' cbJor_SelectedIndexChanged, which runs the date check and loads the tests.
        Select Case iProcedencia
            Case 101, 102, 105, 106 ''CLASIFICACIONES STD
                For i = 0 To cbJor.Items.Count - 1
                    If cbJor.Items(i).indice = CInt(txt_Jornada.Text) Then
                        cbJor.SelectedIndex = i
                        Exit For
                    End If
                Next i

        End Select


        ' These are assigned only after any automatic stage selection above has run, so code
        ' reached from that selection sees the earlier values.
        iCompe_ACTIVA = CInt(cbCom.SelectedItem.indice)
        iCompe_UNICO = CInt(Me.cbCom.SelectedItem.indice2)

    End Sub

    ''**********************************************************************************''
    ''**********************************************************************************''
    '' RUTINAS DEL COMBO DE JORNADAS
    ''**********************************************************************************''

    Private Sub cbJor_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbJor.SelectedIndexChanged
        If cbJor.SelectedIndex < 0 Then Exit Sub

        ' txt_Jornada mirrors the chosen stage and is what the competition handler matches when it
        ' reselects a stage.
        Me.txt_Jornada.Text = Trim(cbJor.SelectedItem.indice)

        Dim Sql As String


        Sql = "SELECT * FROM Calendario"
        Sql = Sql & " WHERE idCompe = ?"
        Sql = Sql & "   AND Jornada = ?"

        Dim Dta As System.Data.DataTable = New System.Data.DataTable
        Try
            Dim adp As New OdbcDataAdapter(Sql, odbcMysql)
            ' Values are added in placeholder order: competition first, then stage.
            adp.SelectCommand.Parameters.AddWithValue("idCompe", Trim(cbCom.SelectedItem.indice))
            adp.SelectCommand.Parameters.AddWithValue("Jornada", Trim(cbJor.SelectedItem.indice))
            adp.Fill(Dta)
            adp.Dispose()
        Catch ex As Exception

            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If Dta.Rows.Count > 0 Then
            ' Only the first matching row's Fecha is compared. SiNo = 7 is the No answer: the
            ' stage selection is cleared, the handler re-enters and exits on -1, and the test
            ' combo is not reloaded because the checks below see -1.
            If sFechaHoy <> Dta.Rows(0).Item("Fecha") Then
                SiNo = MsgBox("ESTA ETAPA NO CORRESPONDE CON LA ETAPA DE HOY" & vbCr & vbCr _
                                      & "¿ DESEAS METER LOS RESULTADOS ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If SiNo = 7 Then
                    cbJor.SelectedIndex = -1
                    cbJor.Text = ""
                End If

            End If
        End If
        Dta = Nothing

        Select Case idDeporte
            ' For these sports, an extra SQL condition is passed that leaves out tests whose
            ' absolute idPruebaUnico is 101 or 104; other sports get no extra condition.
            Case 10, 11, 111 ''CICLISMO CARRETERA
                If cbJor.SelectedIndex <> -1 Then
                    Cargar_Combo_Pruebas_Unico(Me.cbPruUnico, cbJor.SelectedItem.indice, " AND ABS(idPruebaUnico) NOT IN (101,104)")
                End If

            Case Else
                If cbJor.SelectedIndex <> -1 Then
                    Cargar_Combo_Pruebas_Unico(Me.cbPruUnico, cbJor.SelectedItem.indice, "")
                End If

        End Select

    End Sub

    Private Sub dgv_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellClick
        Dim iRow As Short
        Dim iCol As Short

        ' Clicks on the column header row report RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        iRow = e.RowIndex
        iCol = e.ColumnIndex

        ' iRowJugador is the row that Identificar_Nombre_Jugador and DGV_EliminarFila later act
        ' on.
        iRowJugador = iRow

        ' The trimmed text is compared with the numbers under VB conversion. For tests 4 and 104 a
        ' click never opens the lookup, but the right-click "Buscar Corredor" item still does.
        Select Case Trim(txt_idPruebaUnico.Text)
            Case 4, 104
                ''NO PASO NADA

            Case Else
                If iCol = CShort(Me.txtColNom.Text) Then
                    ''VEO QUE TIPO DE JUGADOR CAPTURA PIDO EL IDENTIFICADOR
                    Identificar_Nombre_Jugador()

                End If

        End Select
    End Sub

    Sub Identificar_Nombre_Jugador()
        Dim IdJug As Integer
        Dim Sql As String

        ''OJO PUEDE QUE ME HAYAN METIDO EN EL DESPLEGABLE EL NOMBRE DEL INGLES DEL BASKET .... OJO
        If Trim(Me.dgv.Item(15, iRowJugador).Value) <> "" Then
            ' The name is stored in the shared field before the dialog opens. After the dialog
            ' closes, the same varibles_Publices fields are read back and written into the row.
            varibles_Publices.sNomJugador = Me.dgv.Item(15, iRowJugador).Value

        Else

            varibles_Publices.sNomJugador = Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Value

        End If

        ''AQUI PIDO EL NUMERO IDENTIIFICATIVO
        Dim frmJug As New frmWEB_JUG
        ' ShowDialog is modal, so the checks below run only after the dialog has closed.
        frmJug.ShowDialog()
        frmJug.Dispose()

        Select Case CShort(Me.txt_idPruebaUnico.Text)
            ' For tests 4 and 104 the result is accepted only when a team id (not -1) came back;
            ' for other tests a rider id must. With -1 the row is left untouched.
            Case 4, 104 ''INDIVIDUAL
                ''AQUI OBLIGATORIAMENTE TIENE QUE HABER DETECTADO EL EQUIPO QUE ES
                If varibles_Publices.iEquJugador <> -1 Then
                    ' Fills name, rider id (col 10), country (col 13) and team id (col 11), then
                    ' restores white background and black text on the name cell, clearing any
                    ' highlight it had.
                    Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Value = Trim(varibles_Publices.sNomJugador)
                    Me.dgv.Item(10, iRowJugador).Value = Trim(varibles_Publices.iNidJugador)
                    Me.dgv.Item(13, iRowJugador).Value = varibles_Publices.sPaisJugador
                    Me.dgv.Item(11, iRowJugador).Value = Trim(varibles_Publices.iEquJugador) ''IdEquipo para buscar el codigo a mostrar
                    Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Style.BackColor = Color.White
                    Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Style.ForeColor = Color.Black
                    Me.Refresh()

                Else

                End If

            Case Else ''
                If varibles_Publices.iNidJugador <> -1 Then
                    ' Same writes as the individual case, gated on the rider id instead of the
                    ' team id.
                    Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Value = Trim(varibles_Publices.sNomJugador)
                    Me.dgv.Item(10, iRowJugador).Value = Trim(varibles_Publices.iNidJugador)
                    Me.dgv.Item(13, iRowJugador).Value = varibles_Publices.sPaisJugador
                    Me.dgv.Item(11, iRowJugador).Value = Trim(varibles_Publices.iEquJugador) ''IdEquipo para buscar el codigo a mostrar
                    Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Style.BackColor = Color.White
                    Me.dgv.Item(CShort(txtColNom.Text), iRowJugador).Style.ForeColor = Color.Black
                    Me.Refresh()
                End If

        End Select
    End Sub

    Private Sub dgv_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellContentClick

    End Sub

    Private Sub dgv_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgv.MouseDown

    End Sub

    Private Sub dgv_CellMouseDown(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDown
        Dim iCol As Integer

        ' Only data rows and columns 0 to 5 get the menu. For columns beyond 5 the grid's menu is
        ' removed, so a right-click there shows none.
        If e.RowIndex >= 0 Then
            iCol = e.ColumnIndex

            If iCol < 0 Then Exit Sub
            If iCol > 5 Then
                Me.dgv.ContextMenuStrip = Nothing
                Exit Sub
            End If

            ' The pressed cell becomes current and selected, so a right-click also moves the
            ' selection, and the menu actions target the row under the mouse.
            iRowJugador = e.RowIndex
            dgv.CurrentCell = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex)
            dgv.Item(e.ColumnIndex, e.RowIndex).Selected = True

            ' Each press rebuilds the menu, and the previous one is disposed first so only one
            ' instance is alive.
            If MenuStripDGV IsNot Nothing Then MenuStripDGV.Dispose()
            MenuStripDGV = New ContextMenuStrip
            ' The icons are taken from frmMenu.ImageList2 at indexes 0 and 1.
            MenuStripDGV.Items.Add("Eliminar fila  ", frmMenu.ImageList2.Images.Item(0), AddressOf DGV_EliminarFila)
            MenuStripDGV.Items.Add("Buscar Corredor", frmMenu.ImageList2.Images.Item(1), AddressOf DGV_BuscarJugador)
            Me.dgv.ContextMenuStrip = MenuStripDGV

        End If

    End Sub

    Private Sub dgv_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseClick

    End Sub
    ''' <summary>
    ''' Hides column 2 only; its values stay in the grid and in each row.
    ''' </summary>
    Public Sub Ocultar_Columna()
        ''idPrueba
        Me.dgv.Columns(2).Visible = False

    End Sub


    Private Sub DGV_EliminarFila()

        SiNo = MsgBox("SE VA A ELIMINAR ESTA FILA" & vbCr & vbCr _
                              & "¿ ESTAS SEGURO ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        ' SiNo = 7 is the No answer, which cancels the deletion.
        If SiNo = 7 Then Exit Sub

        ' Deletes the row last stored by a click or mouse press, not necessarily the one under the
        ' cursor now.
        Me.dgv.Rows.RemoveAt(iRowJugador)
    End Sub
    Private Sub DGV_BuscarJugador()
        Identificar_Nombre_Jugador()

    End Sub

    Private Sub cbPru_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbPruUnico.SelectedIndexChanged
        Dim Sql As String

        If cbPruUnico.SelectedIndex < 0 Then Exit Sub

        ' The test ids are copied into text boxes, which the click handler and the lookup read
        ' back with CShort.
        Me.txt_idPruebaUnico.Text = Trim(cbPruUnico.SelectedItem.indice)
        Me.txt_idPrueba.Text = Trim(cbPruUnico.SelectedItem.indice2)

        ' ABS on the stored id lets a template row saved as -104 match a selected id of 104. The
        ' competition is matched by indice2, not indice.
        Sql = "SELECT * FROM CalendarioPruebasPlantilla"
        Sql = Sql & " WHERE idCompeUnico = ?"
        Sql = Sql & "   AND ABS(idPruebaUnico) = ?"

        Dim Dta As System.Data.DataTable = New System.Data.DataTable
        Try
            Dim adp As New OdbcDataAdapter(Sql, odbcMysql)
            adp.SelectCommand.Parameters.AddWithValue("idCompeUnico", Trim(cbCom.SelectedItem.indice2))
            adp.SelectCommand.Parameters.AddWithValue("idPruebaUnico", Trim(txt_idPruebaUnico.Text))
            adp.Fill(Dta)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If Dta.Rows.Count > 0 Then
            ''LOS COMPETIDORES SON EQUIPOS ... 
            Select Case idDeporte
                Case 11
                    ' For sport 11, a template id of -100 or lower, such as -104, relabels Label4
                    ' as "Puntos"; no other case here changes it.
                    If Dta.Rows(0).Item("idPruebaUnico") <= -100 Then
                        Label4.Text = "Puntos"
                    End If
            End Select
            ' These column numbers drive every later grid action, and "-1" means no column, as
            ' btnPegarEspecial checks. If no template row is found, the boxes keep their previous
            ' values.
            Me.txtColPto.Text = Trim(Dta.Rows(0).Item("colPuesto"))
            Me.txtColDor.Text = Trim(Dta.Rows(0).Item("colDorsal"))
            Me.txtColNom.Text = Trim(Dta.Rows(0).Item("colNombre"))
            Me.txtColRes.Text = Trim(Dta.Rows(0).Item("colTiempo"))
        End If
        Dta = Nothing

    End Sub

    Private Sub btnNumerar_Click(sender As System.Object, e As System.EventArgs) Handles btnNumerar.Click
        Dim i As Short

        For i = 0 To Me.dgv.Rows.Count - 1
            ' Positions follow grid order: with three rows the position column gets "1", "2", "3".
            Me.dgv.Item(CShort(txtColPto.Text), i).Value = Trim(i + 1)
        Next i
        MsgBox("PUESTOS GENERADOS", MsgBoxStyle.Information, "")

    End Sub

    Private Sub btnPegarEspecial_Click(sender As System.Object, e As System.EventArgs) Handles btnPegarEspecial.Click
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN")
            Exit Sub
        End If

        If cbJor.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA ETAPA")
            Exit Sub
        End If

        If cbPruUnico.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA PRUEBA")
            Exit Sub
        End If

        ' At least one of the bib and name columns must be set, since rows cannot be identified
        ' without either.
        If txtColDor.Text = "-1" AndAlso txtColNom.Text = "-1" Then
            MsgBox("DEBE DE ELEGIR LA COLUMSA DE 'DORSAL' o 'NOMBRE'. NO PUEDEN SER LAS DOS '-1'", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        frmWEB_PASTE = New frmWEB_PASTE_ESPECIAL
        ' The paste dialog is kept in frmWEB_PASTE only while it is shown, then disposed and
        ' cleared.
        frmWEB_PASTE.ShowDialog()
        frmWEB_PASTE.Dispose()
        frmWEB_PASTE = Nothing
    End Sub

    Private Sub btnSignoMas_Click(sender As System.Object, e As System.EventArgs) Handles btnSignoMas.Click
        Dim i As Short
        For i = 0 To Me.dgv.Rows.Count - 1
            ' Each row's position cell must convert to a number or CShort throws, so positions are
            ' normally generated first.
            If CShort(Me.dgv.Item(CShort(txtColPto.Text), i).Value) > 1 Then
                ' Every row except position 1 gets a leading "+", and a "+" already present is not
                ' doubled: "1:23" at position 2 becomes "+1:23".
                If Mid(Trim(Me.dgv.Item(CShort(txtColRes.Text), i).Value), 1, 1) <> "+" Then
                    Me.dgv.Item(CShort(txtColRes.Text), i).Value = "+" & Trim(Me.dgv.Item(CShort(txtColRes.Text), i).Value)
                End If
            End If
        Next i


        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' Returns True when the result cell is blank or not numeric, after painting it red with white
    ''' text. Otherwise it returns False and writes the value to column 9 and the value with "
    ''' puntos" to column 8, so "12" gives "12" and "12 puntos".
    ''' </summary>
    Public Function Comprobar_Puntos_Motor(iRow As Short, iPru As Short, iJor As Short, iMarca As Short) As Boolean
        ''SOLO EN SOLITARIO
        Dim bEsError As Boolean = False

        bEsError = False

        Comprobar_Puntos_Motor = True

        Dim iCol As Short = CShort(txtColRes.Text)

        ''SE TIENE QUE INFORMAR EL TIEMPO EN dgv.Item(6 o 7 o 8) 
        If Trim(Me.dgv.Item(iCol, iRow).Value) = "" Then
            Me.dgv.Item(iCol, iRow).Style.BackColor = Color.Red
            Me.dgv.Item(iCol, iRow).Style.ForeColor = Color.White
            bEsError = True

        ElseIf IsNumeric(Trim(Me.dgv.Item(iCol, iRow).Value)) = False Then
            Me.dgv.Item(iCol, iRow).Style.BackColor = Color.Red
            Me.dgv.Item(iCol, iRow).Style.ForeColor = Color.White
            bEsError = True
        Else

            ''PONER dgv.Item(9,iRow) = dgv.Item(6, 7, 8, iRow)
            Me.dgv.Item(9, iRow).Value = Trim(Me.dgv.Item(iCol, iRow).Value)
            Me.dgv.Item(8, iRow).Value = Trim(Me.dgv.Item(iCol, iRow).Value) & " puntos"

        End If

        Comprobar_Puntos_Motor = bEsError

    End Function

    Private Sub ChkUsarDorsal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkUsarDorsal.CheckedChanged
        ' Checked and indeterminate states both show the warning; only unchecking skips it.
        If ChkUsarDorsal.CheckState <> CheckState.Unchecked Then
            MsgBox("Si utilizas dorsal para identificar a los pilotos/corredores tienes que ESTAR SEGURO de que lo dorsales no cambian durante las diferentes " _
                   & "pruebas/carreras y de que estan bien definidos. ESTA OPCION NO VALE PARA RALLEIS NI PARA MOTOS.", MsgBoxStyle.Exclamation, "Atención")
        End If
    End Sub

    Private Sub BtnUCI_Click(sender As System.Object, e As System.EventArgs) Handles BtnUCI.Click
        Dim Archivo As String
        Dim iErrores As Integer = 0
        Dim iColDesempate As Integer = 0

        ' Competition, stage and test must all be chosen, because the import uses the test id and
        ' the column numbers loaded with the test.
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN")
            Exit Sub
        End If

        If cbJor.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA ETAPA")
            Exit Sub
        End If

        If cbPruUnico.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA PRUEBA")
            Exit Sub
        End If

        OpenFileDialog1.DefaultExt = ".csv"
        OpenFileDialog1.Filter = "csv documents (.csv)|*.csv"
        OpenFileDialog1.FileName = ""
        ' Cancelling the file dialog leaves the grid and the save button unchanged.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Archivo = OpenFileDialog1.FileName

        ''idDeporte As Integer, sArchivoCsv As String, dgvDestino As DataGridView, iRow As Integer, iColPto As Integer, _
        ''iColNom As Integer, iIdClasificacionACT As Integer, iColRes As Integer
        iErrores = Modulos_Web_Captura.ImportarClasificacionArchivoCsvUCI(idDeporte, Archivo, Me.dgv, CInt(cbPruUnico.SelectedItem.indice), CInt(Me.txtColPto.Text), _
                                           CInt(txtColNom.Text), 3, CInt(txtColRes.Text))

        ' The import returns an error count: any error disables btnGrabar until a clean reload,
        ' and zero enables it.
        If iErrores > 0 Then
            MsgBox("HAY CORREDORES NO IDENTIFICADOS (Marcados en rojo). CORRIGE SU NOMBRE Y VUELVE A CARGAR.", MsgBoxStyle.Critical, "Atención")
            btnGrabar.Enabled = False
            Exit Sub

        Else
            MsgBox("Datos cargados.", MsgBoxStyle.Information, "Atención")
            btnGrabar.Enabled = True

        End If

    End Sub
End Class

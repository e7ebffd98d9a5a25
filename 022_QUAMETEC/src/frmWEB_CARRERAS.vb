' Paste-import form for race results. On load it fills the time-format list, builds two 51-column
' grids and preselects the stage, test and competition from whichever form iProcedencia names.
' Sacar_Competiciones fills the competition list from MySQL through ODBC. Pasting first checks the
' selections and the column mapping, then loads the clipboard into dgv with the count of mapped
' columns and strips rows holding at most one value. The check button then enables or disables
' saving.
Imports System.Windows.Forms
Imports QUABEFEN
Imports OE_DLL_XML_MYSQL_64
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Net.Mime.MediaTypeNames
Imports System.IO.Stream


Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    Private Sub frmCiclismo_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmCiclismo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        Me.cbTpo.Items.Clear()
        ' Each entry pairs a sample of one display format with a code from 1 to 3; all three show
        ' the same 86 h 12 min 52 s.
        Me.cbTpo.Items.Add(New addLista("86:12:52", 1, 0))
        Me.cbTpo.Items.Add(New addLista("86h 12' 52""", 2, 0))
        Me.cbTpo.Items.Add(New addLista("86.12'52""", 3, 0))

        Me.ChkUsarDorsal.CheckState = CheckState.Unchecked

        Me.cbPruUnico.Items.Clear()

        Me.Sacar_Cabeceras_Datagrid(Me.dgv)
        Me.Sacar_Cabeceras_Datagrid(Me.dgv_AUX)

        Me.txtColPto.Text = ""
        Me.txtColDor.Text = ""
        Me.txtColRes.Text = ""

        ' For 101 and 106 the stage and test come from row iRowTarea of frmTAR's grid, and the
        ' unique test id from frmCLF. For 102 and 105 all three come from row iRowPrueba of
        ' frmPAR's grid. Math.Abs turns a stored -17 into 17. Any other value leaves the text
        ' boxes untouched.
        Select Case iProcedencia
            Case 101, 106

                Me.txt_Jornada.Text = frmTAR.dgvPar.Item("Jornada", iRowTarea).Value
                Me.txt_idPrueba.Text = Trim(CType(frmTAR.dgvPar.Item("idPrueba", iRowTarea).Value, String))
                Me.txt_idPruebaUnico.Text = frmCLF.txt_idPruebaUnico.Text

            Case 102, 105
                Me.txt_Jornada.Text = frmPAR.dgvPru.Item("Jornada", iRowPrueba).Value
                Me.txt_idPrueba.Text = Trim(CType(frmPAR.dgvPru.Item("idPrueba", iRowPrueba).Value, String))
                Me.txt_idPruebaUnico.Text = Math.Abs(frmPAR.dgvPru.Item("idPruebaUnico", iRowPrueba).Value)
        End Select

        Me.Sacar_Competiciones()

        If iProcedencia = 101 Or iProcedencia = 102 Or iProcedencia = 105 Or iProcedencia = 106 Then
            ' Selects the competition whose indice equals iCompe_ACTIVA; if none matches, nothing
            ' is selected.
            For k = 0 To Me.cbCom.Items.Count - 1
                If Me.cbCom.Items.Item(k).indice = iCompe_ACTIVA Then
                    Me.cbCom.SelectedIndex = k
                    Exit For
                End If
            Next
            ' cbPruUnico was cleared above, so a match here needs items added since then, and both
            ' the unique id and the test id must agree. CShort throws if either text box is empty
            ' or not numeric.
            For k = 0 To CInt(Me.cbPruUnico.Items.Count) - 1
                If Me.cbPruUnico.Items.Item(k).indice = CShort(Me.txt_idPruebaUnico.Text) And Me.cbPruUnico.Items.Item(k).indice2 = CShort(Me.txt_idPrueba.Text) Then
                    Me.cbPruUnico.SelectedIndex = k
                    Exit For
                End If
            Next

        End If
        If idDeporte = 109 Or idDeporte = 9 Then Me.BtnUCI.Visible = True Else Me.BtnUCI.Visible = False



    End Sub
    Public Sub Sacar_Competiciones()
        Dim sqlTmp As String = "SELECT * FROM Competiciones"

        sqlTmp = sqlTmp + " WHERE idDeporte = " + Trim(idDeporte)

        ' Level 99 sees competitions in every state; any other level sees only those with idEstado
        ' 0.
        Select Case Nivel_Usuario
            Case 99
                'Introducimos TODAS las competiciones-TODOS los estados:
            Case Else
                'Introducimos SOLO las competiciones -estados:CERRADAS

                sqlTmp = sqlTmp + "   AND idEstado = 0"
        End Select

        sqlTmp = sqlTmp + " ORDER BY nbCompe"


        Me.cbCom.Items.Clear()
        Dim Reader_tmp As New DataTable
        Dim Adaptador As OdbcDataAdapter
        Try
            ' On failure the message shows the SQL and the sub exits with cbCom left empty,
            ' because it was cleared before the query.
            Adaptador = New OdbcDataAdapter(sqlTmp, Modulos_Connection_String_odbc.odbcMysql)
            Adaptador.Fill(Reader_tmp)
            Adaptador.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
            Exit Sub
        End Try
        Dim iFila As Integer
        For iFila = 0 To Reader_tmp.Rows.Count - 1
            ' The text is the id padded to five digits plus the name, so idCompe 42 shows as
            ' "00042 - " followed by the name. indice holds idCompe and the second value holds
            ' idCompeUnico.
            Me.cbCom.Items.Add(New addLista(String.Format("{0:00000}", Reader_tmp.Rows(iFila)("idCompe")) + " - " + Reader_tmp.Rows(iFila)("nbCompe"), Reader_tmp.Rows(iFila)("idCompe"), Reader_tmp.Rows(iFila)("idCompeUnico")))
        Next iFila

        Reader_tmp = Nothing

    End Sub

    ''' <summary>
    ''' Handles btnPegar. The checks run in order and stop at the first missing choice.
    ''' </summary>
    Private Sub btnCopiar_Click(sender As System.Object, e As System.EventArgs) Handles btnPegar.Click

        If Me.cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN")
            Exit Sub
        End If
        If Me.cbJor.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA ETAPA")
            Exit Sub
        End If
        If Me.cbPruUnico.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA PRUEBA")
            Exit Sub
        End If
        ' At least one rider identifier, the dorsal or the name column, must be mapped; "-1" marks
        ' an unmapped column.
        If Me.txtColDor.Text = "-1" And Me.txtColNom.Text = "-1" Then
            MsgBox("DEBE DE ELEGIR LA COLUMSA DE 'DORSAL' o 'NOMBRE'. NO PUEDEN SER LAS DOS '-1'", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If


        ' Counts mapped columns. Any text other than "-1" counts, including the empty strings set
        ' on load. For example, Dor=3, Nom=-1, Pto empty and Res=5 give cont 3.
        Dim cont As Int16 = 0
        If Me.txtColDor.Text <> "-1" Then cont = cont + 1
        If Me.txtColNom.Text <> "-1" Then cont = cont + 1
        If Me.txtColPto.Text <> "-1" Then cont = cont + 1
        If Me.txtColRes.Text <> "-1" Then cont = cont + 1

        Call Pegar_del_Clipboard(Me.dgv, True, cont)

        '----------------------------------------------------------------------------
        'Elimina las filas enteras vacias -----
        '----------------------------------------------------------------------------
        Dim noborrar As Boolean = False
        Dim contCol As Int16 = 0

        ' Each pass clears column 10 (ID Jugador) in every row it scans and counts non-blank
        ' cells. It removes the first row with at most one such cell, meaning blank or holding
        ' only the order, then restarts from the top. A pass that removes nothing ends the loop.
        ' The outer limit is fixed at the starting row count.
        For i = 0 To Me.dgv.RowCount - 1
            noborrar = False
            For j = 0 To Me.dgv.RowCount - 1
                Me.dgv.Item(10, j).Value = ""
                contCol = 0
                For ii = 0 To Me.dgv.ColumnCount - 1
                    If Trim(Me.dgv.Item(ii, j).Value) <> "" Then
                        contCol = contCol + 1
                    End If
                Next ii

                If contCol <= 1 Then
                    'Borramos porque esta toda la fila en blanco o solo tiene el "orden
                    Me.dgv.Rows.RemoveAt(j)
                    noborrar = True
                    Exit For
                End If
            Next j
            If noborrar = False Then Exit For
        Next i

    End Sub
    Public Sub Sacar_Cabeceras_Datagrid(ByVal dataGrid As DataGridView)
        Dim dgvCol(50) As DataGridViewColumn
        ' Existing columns are removed before rebuilding so that repeated calls don't stack extra
        ' columns.
        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next i
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False

        dataGrid.ReadOnly = False
        ' dgvCol(50) has 51 slots, so the grid gets columns c0 to c50, each headed by its index.
        For i = 0 To UBound(dgvCol)
            dgvCol(i) = New DataGridViewTextBoxColumn
            dgvCol(i).Name = "c" & Trim(i)
            dgvCol(i).Width = 100
        Next i
        dataGrid.Columns.AddRange(dgvCol)

        For i = 0 To UBound(dgvCol)
            dataGrid.Columns(i).HeaderText = Trim(i)
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Next i

        ' Columns 7 to 14 hold the fixed result fields; the lower columns keep their numeric
        ' headers for pasted data.
        dataGrid.Columns(7).HeaderText = "Corredor"
        dataGrid.Columns(8).HeaderText = "Tiempo (Formateado)"
        dataGrid.Columns(9).HeaderText = "Tiempo (HHHMMSS)"
        dataGrid.Columns(10).HeaderText = "ID Jugador"
        dataGrid.Columns(11).HeaderText = "ID Equipo"
        dataGrid.Columns(12).HeaderText = "Equipo"
        dataGrid.Columns(13).HeaderText = "Pais"
        dataGrid.Columns(14).HeaderText = "Difer (HHHMMSS)"
    End Sub

    Private Sub btnComprobar_Click(sender As Object, e As EventArgs) Handles btnComprobar.Click
        ' Grabar stays enabled only after a successful check, and a failing check disables it
        ' again.
        If Comprobar_Datos_Pegados() Then
            Me.btnGrabar.Enabled = True
        Else
            Me.btnGrabar.Enabled = False
        End If

    End Sub

End Class

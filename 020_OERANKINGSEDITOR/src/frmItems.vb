' Lets the user pick a set of competitions or teams for the editor form, with the mode taken from
' iProcedencia (1 competitions, 2 teams). On load, the editor's stored comma-separated id list
' becomes ticked entries in lstItemsSEL. lstItems is filled from the database with the remaining
' items of the editor's sport; for teams it is also limited to the division chosen in cb_Division.
' Ticking an entry in lstItems moves it to the selected list, and clicking an entry in lstItemsSEL
' drops it and requeries lstItems so the entry can reappear. Each entry is an addLista whose
' indice2 holds the id written back, and Aceptar joins those ids into the editor's text box.
Imports System.Data.Odbc

Public Class frmItems
    Private Sub frmCompe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centres the dialog over frmEditor using integer division; e.g. editor Left 100 and Width
        ' 800 with a dialog Width of 400 give Left 100 + 400 \ 2 = 300.
        Me.Left = frmEditor.Left + (frmEditor.Width - Me.Width) \ 2
        Me.Top = frmEditor.Top + (frmEditor.Height - Me.Height) \ 2

        ' Both lists are emptied before the mode-specific queries below refill them.
        Call lstItems.Items.Clear()
        Call lstItemsSEL.Items.Clear()

        Select Case iProcedencia
            Case 1
                GroupBoxDIV.Visible = False

                Me.Text = "COMPETICIONES"
                lb_items.Text = "Competiciones disponibles"
                lb_items_sel.Text = "Competiciones seleccionadas"

                ' Type 2 lists the competitions not in the editor's current list; with an empty
                ' list no exclusion is added, so every active competition of the sport is shown.
                Call Sacar_Competiciones(lstItems _
                                       , 2 _
                                       , frmEditor.txt_idCompeUnicoLista.Text _
                                       )
            Case 2
                GroupBoxDIV.Visible = True

                Me.Text = "EQUIPOS"
                lb_items.Text = "Equipos disponibles"
                lb_items_sel.Text = "Equipos seleccionadas"

                Call Cargar_Conceptos_Deportes_Combo(cb_Division _
                                                   , 5 _
                                                   , "0," & Trim(frmEditor.cb_idDeporte.SelectedItem.indice) _
                                                   , "idConcepto" _
                                                   , "" _
                                                   , "-1" _
                                                   )

                ' Setting the index raises cb_Division_SelectedIndexChanged, which fills lstItems
                ' with the teams. The list is loaded again once the selected teams are known, and
                ' this requires at least one division entry.
                cb_Division.SelectedIndex = 0
        End Select

        ' Second pass: the ids already stored in the editor are loaded as the selected list; with
        ' a blank text box the selected list stays empty.
        Select Case iProcedencia
            Case 1
                If Trim(frmEditor.txt_idCompeUnicoLista.Text) <> "" Then
                    Call Sacar_Competiciones(lstItemsSEL _
                                           , 1 _
                                           , frmEditor.txt_idCompeUnicoLista.Text _
                                           )
                End If
            Case 2
                If Trim(frmEditor.txt_idEquipoLista.Text) <> "" Then
                    Call Sacar_Equipos(lstItemsSEL _
                                     , 1 _
                                     , frmEditor.txt_idEquipoLista.Text _
                                     )
                    Call cb_Division_SelectedIndexChanged(cb_Division, EventArgs.Empty)
                End If
        End Select

        ' Entries in the selected list are shown ticked; only the ticks in lstItems drive moves
        ' between the lists.
        Call Marcar_Items(lstItemsSEL)
    End Sub

    ''' <summary>
    ''' Ticks every entry of lstItemsSEL; called after loading and after each move into that list.
    ''' </summary>
    Sub Marcar_Items(lst As ListBox)
        For i As Int16 = 0 To lstItemsSEL.Items.Count - 1 Step 1
            lstItemsSEL.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Fills lst with the active competitions (idEstado = 0) of the sport selected in frmEditor.
    ''' iTipo 1 keeps only the idCompeUnico values in sWhereIN, and iTipo 2 excludes them. Each
    ''' entry shows the zero-padded code and name, e.g. idCompe 42 gives "00042 - " followed by the
    ''' name, and stores idCompeUnico as its third value.
    ''' </summary>
    Sub Sacar_Competiciones(lst As ListBox _
                          , iTipo As Int16 _
                          , sWhereIN As String _
                          )
        Dim sqltmp As String
        Dim lParametros As List(Of String)

        lParametros = New List(Of String)

        sqltmp = "SELECT CONCAT(LPAD(idCompe, 5, '0'),' - ', nbCompe) as id_nbCompe, idCompe, idCompeUnico"
        sqltmp = sqltmp & " FROM Competiciones"
        sqltmp = sqltmp & " WHERE idDeporte = ?"
        ' ODBC markers are positional, so parameters are added in the order their ? appears: sport
        ' first, then the list values appended by Marcadores_IN.
        lParametros.Add(Trim(frmEditor.cb_idDeporte.SelectedItem.indice))
        sqltmp = sqltmp & "   AND idEstado = 0"

        Select Case iTipo
            Case 1    'Seleccionadas
                sqltmp = sqltmp & " AND idCompeUnico IN(" & Marcadores_IN(sWhereIN, lParametros) & ")"
            Case 2    'Libres
                If Trim(sWhereIN) <> "" Then
                    sqltmp = sqltmp & " AND idCompeUnico NOT IN(" & Marcadores_IN(sWhereIN, lParametros) & ")"
                End If
        End Select

        sqltmp = sqltmp & " ORDER BY nbCompe"

        Dim iCont As Integer
        Dim data_array As DataTable
        Dim da As OdbcDataAdapter

        ' The list is cleared before the query runs, so after a failed query it is left empty once
        ' the message is shown.
        Call lst.Items.Clear()

        data_array = New DataTable()
        Try
            da = New OdbcDataAdapter(sqltmp, odbcMysql)
            ' Every marker gets the same name here; only the order of the parameters binds them to
            ' the ? markers.
            For Each sValor As String In lParametros
                da.SelectCommand.Parameters.AddWithValue("?", sValor)
            Next
            da.Fill(data_array)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For iCont = 0 To data_array.Rows.Count - 1
            lst.Items.Add(New addLista(data_array.Rows(iCont).Item("id_nbCompe") _
                                     , data_array.Rows(iCont).Item("idCompe") _
                                     , data_array.Rows(iCont).Item("idCompeUnico") _
                                     )
                         )
        Next

        data_array = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for teams, with no state filter. The name is displayed and idEquipo is stored
    ''' as both ids, so the joined list written back holds team ids. For iTipo 2, a division
    ''' selected in cb_Division also restricts the list.
    ''' </summary>
    Sub Sacar_Equipos(lst As ListBox _
                    , iTipo As Int16 _
                    , sWhereIN As String _
                    )
        Dim sqltmp As String
        Dim lParametros As List(Of String)

        lParametros = New List(Of String)

        sqltmp = "SELECT nbEquipo, idEquipo"
        sqltmp = sqltmp & " FROM Equipos"
        sqltmp = sqltmp & " WHERE idDeporte = ?"
        lParametros.Add(Trim(frmEditor.cb_idDeporte.SelectedItem.indice))

        Select Case iTipo
            Case 1    'Seleccionadas
                sqltmp = sqltmp & " AND idEquipo IN(" & Marcadores_IN(sWhereIN, lParametros) & ")"
            Case 2    'Libres
                ' The division parameter must be added before Marcadores_IN appends the id values,
                ' matching the marker order Division = ? followed by NOT IN(?,...).
                If cb_Division.SelectedIndex >= 0 Then
                    sqltmp = sqltmp & " AND Division = ?"
                    lParametros.Add(Trim(cb_Division.SelectedItem.indice))
                End If
                If Trim(sWhereIN) <> "" Then
                    sqltmp = sqltmp & " AND idEquipo NOT IN(" & Marcadores_IN(sWhereIN, lParametros) & ")"
                End If
        End Select

        sqltmp = sqltmp & " ORDER BY nbEquipo"

        Dim iCont As Integer
        Dim data_array As DataTable
        Dim da As OdbcDataAdapter

        Call lst.Items.Clear()

        data_array = New DataTable()
        Try
            da = New OdbcDataAdapter(sqltmp, odbcMysql)
            For Each sValor As String In lParametros
                da.SelectCommand.Parameters.AddWithValue("?", sValor)
            Next
            da.Fill(data_array)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For iCont = 0 To data_array.Rows.Count - 1
            lst.Items.Add(New addLista(data_array.Rows(iCont).Item("nbEquipo") _
                                     , data_array.Rows(iCont).Item("idEquipo") _
                                     , data_array.Rows(iCont).Item("idEquipo") _
                                     )
                         )
        Next

        data_array = Nothing
    End Sub

    ''' <summary>
    ''' Turns a comma-separated id list into one ? per value and appends each trimmed value to
    ''' lParametros; e.g. "12, 7,30" gives "?,?,?" and adds 12, 7 and 30. A blank list still yields
    ''' one ? with an empty value, and Load checks for a non-empty list before asking for selected
    ''' items.
    ''' </summary>
    Private Function Marcadores_IN(sWhereIN As String _
                                 , lParametros As List(Of String) _
                                 ) As String
        Dim sMarcadores As String

        sMarcadores = ""
        For Each sValor As String In Split(Trim(sWhereIN), ",")
            If sMarcadores <> "" Then
                sMarcadores = sMarcadores & ","
            End If

            sMarcadores = sMarcadores & "?"
            lParametros.Add(Trim(sValor))
        Next

        Return sMarcadores
    End Function

    ''' <summary>
    ''' Moves the highlighted entry of lstItems to lstItemsSEL when it is ticked, keeping its name
    ''' and both ids; an unticked entry stays where it is.
    ''' </summary>
    Private Sub lstItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstItems.SelectedIndexChanged
        Dim bChk_Status As Boolean = True

        If lstItems.SelectedIndex >= 0 Then
            If lstItems.GetItemChecked(lstItems.SelectedIndex) = bChk_Status Then
                lstItemsSEL.Items.Add(New addLista(lstItems.SelectedItem.nombre _
                                                 , lstItems.SelectedItem.indice _
                                                 , lstItems.SelectedItem.indice2 _
                                                 )
                                     )

                Call Marcar_Items(lstItemsSEL)
                ' Removed only after the copy, since SelectedItem and SelectedIndex refer to this
                ' entry until this point.
                lstItems.Items.RemoveAt(lstItems.SelectedIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking any entry of the selected list drops it. The remaining indice2 values are rejoined
    ''' and the available list is requeried excluding them, so the dropped item returns to lstItems
    ''' when it matches the current filters; for teams, that means only when it belongs to the
    ''' selected division.
    ''' </summary>
    Private Sub lstItemsSEL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstItemsSEL.SelectedIndexChanged
        If lstItemsSEL.SelectedIndex >= 0 Then
            Dim sWhereIN As String

            lstItemsSEL.Items.RemoveAt(lstItemsSEL.SelectedIndex)

            sWhereIN = ""
            For i As Int16 = 0 To lstItemsSEL.Items.Count - 1 Step 1
                If Trim(sWhereIN) <> "" Then
                    sWhereIN = sWhereIN & ","
                End If

                sWhereIN = sWhereIN & Trim(lstItemsSEL.Items.Item(i).indice2)
            Next

            Select Case iProcedencia
                Case 1
                    Call Sacar_Competiciones(lstItems _
                                           , 2 _
                                           , sWhereIN _
                                           )
                Case 2
                    Call Sacar_Equipos(lstItems _
                                     , 2 _
                                     , sWhereIN _
                                     )
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes the selected ids back to the editor as one comma-separated string in list order, e.g.
    ''' entries with ids 5 and 9 give "5,9"; with nothing selected the editor's box is set to blank.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim sWhereIN As String

        sWhereIN = ""
        For i As Int16 = 0 To lstItemsSEL.Items.Count - 1 Step 1
            If Trim(sWhereIN) <> "" Then
                sWhereIN = sWhereIN & ","
            End If

            sWhereIN = sWhereIN & Trim(lstItemsSEL.Items.Item(i).indice2)
        Next

        ' The mode picks which editor box receives the list: competition ids for 1, team ids for
        ' 2.
        Select Case iProcedencia
            Case 1
                frmEditor.txt_idCompeUnicoLista.Text = sWhereIN
            Case 2
                frmEditor.txt_idEquipoLista.Text = sWhereIN
        End Select

        Me.Close()
    End Sub

    ''' <summary>
    ''' Requeries the available teams for the newly chosen division, excluding every team already in
    ''' lstItemsSEL so that no team is shown in both lists.
    ''' </summary>
    Private Sub cb_Division_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Division.SelectedIndexChanged
        Dim sWhereIN As String

        sWhereIN = ""
        For i As Int16 = 0 To lstItemsSEL.Items.Count - 1 Step 1
            If Trim(sWhereIN) <> "" Then
                sWhereIN = sWhereIN & ","
            End If

            sWhereIN = sWhereIN & Trim(lstItemsSEL.Items.Item(i).indice2)
        Next

        Call Sacar_Equipos(lstItems _
                         , 2 _
                         , sWhereIN _
                         )
    End Sub
End Class

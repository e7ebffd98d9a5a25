''' <summary>
''' Windows form that lists, adds, edits and deletes rows of the Televisiones table with idClase 1,
''' reading and writing through the shared ODBC connection odbcMysql. Clicking a row in dgvTV loads
''' it into the edit fields and switches the buttons from add mode to modify mode; Limpiar_Campos
''' switches back. A television is either simple, whose Servicios text is typed by hand, or
''' compuesta, built by moving other televisions from dgvTVcom into dgvTVcomSel with the plus and
''' minus buttons. On save, Grabar_Television chooses UPDATE or INSERT by whether the id already
''' exists, and for a compuesta it merges the members' services through Añadir_Servicios. The row
''' indexes indDGV_TV, indDGV_TV_COM and indDGV_TV_COM_SEL are set by cell clicks and read by the
''' delete, plus and minus buttons.
''' </summary>
Public Class frmTelevisiones_MNTO

    ''' <summary>
    ''' Cleared at the start of every Grabar_Television and set by Añadir_Servicios when a member
    ''' lookup fails, so the save stops before any SQL is run.
    ''' </summary>
    Private bErrorServicios As Boolean

    Private Sub frmTelevisiones_MNTO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sacar_Televisiones_DataGrid_Cabeceras(dgvTV)
        Sacar_Televisiones_DataGrid_Cabeceras(dgvTVcom)
        Sacar_Televisiones_DataGrid_Cabeceras(dgvTVcomSel)

        Sacar_Televisiones_DataGrid(dgvTV, 0, 1, 0)
        Sacar_Televisiones_DataGrid(dgvTVcom, 1, 1, 0)

        ' Clears the selection on the first cell so that no television looks chosen before the
        ' user clicks one.
        If Me.dgvTV.RowCount > 0 Then Me.dgvTV.Item(0, 0).Selected = False

        Me.cbTipo.Items.Clear()
        Me.cbTipo.Items.Add(New addLista("Televisiones", 1, 0))
        Me.cbTipo.Items.Add(New addLista("Televisiones con Servicios", 2, 0))

        ' The second Clear discards the pair just added, so cbTipo ends with Simple (indice 1) and
        ' Compuesta (indice 2), the values the rest of the form tests.
        Me.cbTipo.Items.Clear()
        Me.cbTipo.Items.Add(New addLista("Simple", 1, 0))
        Me.cbTipo.Items.Add(New addLista("Compuesta", 2, 0))

        Me.cbCat.Items.Clear()
        Me.cbCat.Items.Add(New addLista("Directos Garbeto Sport", 1, 0))
        Me.cbCat.Items.Add(New addLista("Programación deportes TV", 2, 0))

        ' Administrators keep the grids' default scroll bars, and every other level gets only a
        ' vertical one.
        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_ADMIN
            Case Else
                Me.dgvTV.ScrollBars = ScrollBars.Vertical
                Me.dgvTVcom.ScrollBars = ScrollBars.Vertical
                Me.dgvTVcomSel.ScrollBars = ScrollBars.Vertical
        End Select

    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim sSql As String

        SiNo = MsgBox("SE VA A ELIMIAR LA TELEVISIÓN" & vbCr & vbCr & "¿ ESTÁS SEGURO ?", vbQuestion + vbYesNo, "")
        If SiNo = vbNo Then Exit Sub

        ' The id comes from txtID, which dgvTV_CellClick fills. Any failure exits before the grid
        ' or the fields are touched.
        sSql = "DELETE FROM Televisiones"
        sSql = sSql & " WHERE idClase = " & Trim(1)
        sSql = sSql & "   AND idTV    = ?"

        Dim odbCmd As Odbc.OdbcCommand = Nothing
        Try
            odbCmd = New Odbc.OdbcCommand(sSql, odbcMysql)
            odbCmd.Parameters.AddWithValue("?", Trim(Me.txtID.Text))
            odbCmd.ExecuteNonQuery()
            odbCmd = Nothing
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        ' The grid is updated locally instead of being reloaded, by removing the row index stored
        ' by the last dgvTV click.
        Me.dgvTV.Rows.RemoveAt(indDGV_TV)

        MsgBox("TELEVISIÓN ELIMINADA", MsgBoxStyle.Information, "")

        Call Limpiar_Campos()

    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click

        'comprobamos campos obligatorios por si el usuario con su nivel de usuario lo permite
        If Chequear_Campos() = False Then Exit Sub

        'guardamos la clase
        If Not Grabar_Television("M") Then Exit Sub

        MsgBox("TELEVISIÓN MODIFICADA", MsgBoxStyle.Information, "")

        Call Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Saves the edit fields and returns True only when the statement ran, because every early Exit
    ''' Function leaves the default False. "A" takes a new id from Sacar_Maximo_id_Tabla and shows
    ''' it in txtID at once; "M" reuses txtID. The row is then looked up, and the UPDATE or INSERT
    ''' is chosen by whether it exists, not by the movement letter, so an "A" that hits an existing
    ''' id updates that row.
    ''' </summary>
    Public Function Grabar_Television(sMovimiento As String) As Boolean
        Dim intID As Integer
        Dim sSql As String
        Dim tbTVtmp As DataTable
        Dim sServicios As String
        Dim lstParam As New List(Of String)

        sServicios = ""
        bErrorServicios = False

        Select Case sMovimiento
            Case "A"
                intID = Sacar_Maximo_id_Tabla("Televisiones", "idTV", "")
                Me.txtID.Text = intID
            Case "M"
                intID = Me.txtID.Text
        End Select

        sSql = "SELECT * FROM Televisiones"
        sSql = sSql & " WHERE idClase = " & Trim(1)
        sSql = sSql & "   AND idTV    = " & Trim(intID)

        tbTVtmp = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbTVtmp)
            da.Dispose()
            da = Nothing
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' Text fields are escaped with FormatMysqlText and inlined. The values that may hold
        ' user-typed lists go through "?" placeholders, and lstParam must gain them in the same
        ' order the placeholders appear.
        If tbTVtmp.Rows.Count > 0 Then
            sSql = "UPDATE Televisiones SET "
            sSql = sSql & "idClase=" & Trim(1)
            sSql = sSql & ",nbTV='" & FormatMysqlText(Trim(Me.txtDes.Text)) & "'"
            sSql = sSql & ",abrTV='" & FormatMysqlText(Trim(Me.txtCor.Text)) & "'"
            sSql = sSql & ",idCategoria=" & Trim(Me.cbCat.Items(Me.cbCat.SelectedIndex).indice)
            sSql = sSql & ",idTipo=" & Trim(Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice)
            Select Case Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice
                Case 1
                    ' For a simple television the typed list is wrapped in commas, so "A,B" is
                    ' stored as ",A,B,", and idsTelevisiones holds only its own id, for example
                    ' ",12,".
                    If Trim(Me.txtSer.Text) <> "" Then
                        sSql = sSql & ",Servicios=?"
                        lstParam.Add("," & Me.txtSer.Text & ",")
                    Else
                        sSql = sSql & ",Servicios=''"
                    End If
                    sSql = sSql & ",idsTelevisiones='," & Trim(intID) & ",'"
                Case 2
                    ' Column 1 of dgvTVcomSel is the id column (the column dgvTV_CellClick reads
                    ' as idTV). With member rows 3 and 7 this builds ",3,7,", which is stored in
                    ' idsTelevisiones and also passed to Añadir_Servicios to build Servicios.
                    For intA As Int16 = 0 To Me.dgvTVcomSel.Rows.Count - 1
                        sServicios = sServicios & "," & Trim(CStr(Me.dgvTVcomSel.Item(1, intA).Value))
                    Next
                    sServicios = sServicios & ","
                    sSql = sSql & ",Servicios=?"
                    lstParam.Add(Añadir_Servicios(sServicios))
                    sSql = sSql & ",idsTelevisiones=?"
                    lstParam.Add(sServicios)
            End Select
            sSql = sSql & " WHERE idClase = " & Trim(1)
            sSql = sSql & "   AND idTV    = " & Trim(intID)
        Else
            ' The insert repeats the update's value rules column by column, so a change to either
            ' branch has to be made in both.
            sSql = "INSERT INTO  Televisiones ("
            sSql = sSql & "idTV"
            sSql = sSql & ",idClase"
            sSql = sSql & ",nbTV"
            sSql = sSql & ",abrTV"
            sSql = sSql & ",idCategoria"
            sSql = sSql & ",idTipo"
            sSql = sSql & ",Servicios"
            sSql = sSql & ",idsTelevisiones"
            sSql = sSql & ") VALUES ("
            sSql = sSql & Trim(intID)
            sSql = sSql & "," & Trim(1)
            sSql = sSql & ",'" & FormatMysqlText(Trim(Me.txtDes.Text)) & "'"
            sSql = sSql & ",'" & FormatMysqlText(Trim(Me.txtCor.Text)) & "'"
            sSql = sSql & "," & Trim(Me.cbCat.Items(Me.cbCat.SelectedIndex).indice)
            sSql = sSql & "," & Trim(Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice)
            Select Case Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice
                Case 1
                    If Trim(Me.txtSer.Text) <> "" Then
                        sSql = sSql & ",?"
                        lstParam.Add("," & Me.txtSer.Text & ",")
                    Else
                        sSql = sSql & ",''"
                    End If
                    sSql = sSql & ",'," & Trim(intID) & ",'"
                Case 2
                    For intA As Int16 = 0 To Me.dgvTVcomSel.Rows.Count - 1
                        sServicios = sServicios & "," & Trim(CStr(Me.dgvTVcomSel.Item(1, intA).Value))
                    Next
                    sServicios = sServicios & ","
                    sSql = sSql & ",?"
                    lstParam.Add(Trim(Añadir_Servicios(sServicios)))
                    sSql = sSql & ",?"
                    lstParam.Add(sServicios)
            End Select
            sSql = sSql & ")"
        End If

        ' If Añadir_Servicios failed, its message is already shown and nothing is written.
        If bErrorServicios Then Exit Function

        Dim odbCmd As Odbc.OdbcCommand = Nothing
        Try
            odbCmd = New Odbc.OdbcCommand(sSql, odbcMysql)
            For Each sParam As String In lstParam
                odbCmd.Parameters.AddWithValue("?", sParam)
            Next
            odbCmd.ExecuteNonQuery()
            odbCmd = Nothing
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Function
        End Try
        tbTVtmp = Nothing

        ' dgvTV is reloaded only after a successful write, so a new or renamed television appears
        ' in the list.
        Modulos_TV.Sacar_Televisiones_DataGrid(dgvTV, 0, 1, 0)

        Return True
    End Function

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Call Limpiar_Campos()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        If Chequear_Campos() = False Then Exit Sub

        'guardamos la clase
        If Not Grabar_Television("A") Then Exit Sub

        MsgBox("TELEVISIÓN AÑADIDA", MsgBoxStyle.Information, "")

        Call Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Merges the Servicios lists of every television in a comma-wrapped id list into one
    ''' deduplicated list in order of first appearance. For example, ids ",3,7," with services
    ''' ",A,B," and ",B,C," give ",A,B,C,". When none have services, the result is "". On a failed
    ''' query it sets bErrorServicios and returns "".
    ''' </summary>
    Function Añadir_Servicios(idsTV As String) As String
        Dim sSql As String
        Dim tbTVtmp As DataTable
        Dim arrayTVini() As String
        ' Index 0 stays "" and real values start at index 1, which leaves room for 99 distinct
        ' services. Because index 0 is "", the empty pieces that Split produces from the leading
        ' and trailing commas match it and are never stored.
        Dim arrayTVfin(99) As String
        Dim ini As Int16
        Dim fin As Int16
        Dim arrayLC() As String
        Dim esta As Boolean
        Dim i As Int16
        Dim par As Int16
        Dim sDatoFin As String

        ini = 0
        sDatoFin = ""
        Añadir_Servicios = ""
        For intI As Integer = 0 To 99
            arrayTVfin(intI) = ""
        Next

        ' The empty pieces from the wrapping commas are skipped, so only real ids are looked up.
        arrayTVini = Split(idsTV, ",")
        For fin = 0 To arrayTVini.Length - 1
            If Trim(arrayTVini(fin)) <> "" Then
                sSql = "SELECT * FROM Televisiones"
                ' Like the rest of the form, this lookup reads rows with idClase 1.
                sSql = sSql & " WHERE idClase = " & Trim(1)
                sSql = sSql & "   AND idTV    = ?"
                tbTVtmp = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                    da.SelectCommand.Parameters.AddWithValue("?", Trim(arrayTVini(fin)))
                    da.Fill(tbTVtmp)
                    da.Dispose()
                    da = Nothing
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                    bErrorServicios = True
                    Exit Function
                End Try
                If tbTVtmp.Rows.Count > 0 Then
                    If IsDBNull(tbTVtmp.Rows(0)("Servicios")) = False Then
                        If Trim(tbTVtmp.Rows(0)("Servicios")) <> "" Then
                            arrayLC = Split(tbTVtmp.Rows(0)("Servicios"), ",")
                            For par = 0 To arrayLC.Length - 1
                                esta = False
                                ' Scans only the filled part, 0 to ini, for an equal piece, so
                                ' each service is kept once.
                                For i = 0 To ini
                                    If arrayLC(par) = arrayTVfin(i) Then
                                        esta = True
                                        Exit For
                                    End If
                                Next
                                If esta = False Then
                                    ini = ini + 1
                                    arrayTVfin(ini) = arrayLC(par)
                                End If
                            Next
                        End If
                    End If
                End If
            End If
            tbTVtmp = Nothing
        Next

        ' ini is still 0 when no television had any service, and then the result stays empty
        ' instead of a lone ",".
        If ini = 0 Then
            sDatoFin = ""
        Else
            For fin = 1 To ini
                sDatoFin = sDatoFin & "," & arrayTVfin(fin)
            Next
            sDatoFin = sDatoFin & ","
        End If

        Añadir_Servicios = sDatoFin

    End Function

    ''' <summary>
    ''' Moves the television last clicked in dgvTVcom into the selected list, copying both columns,
    ''' then removes it from the source grid.
    ''' </summary>
    Private Sub btnMas_Click(sender As Object, e As EventArgs) Handles btnMas.Click
        If indDGV_TV_COM = -1 Then
            MsgBox("DEBE ELEGIR UNA TELEVISIÓN PARA AÑADIRLA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Me.dgvTVcomSel.Rows.Add()
        Me.dgvTVcomSel.Item(0, Me.dgvTVcomSel.Rows.Count - 1).Value = Trim(Me.dgvTVcom.Item(0, indDGV_TV_COM).Value)
        Me.dgvTVcomSel.Item(1, Me.dgvTVcomSel.Rows.Count - 1).Value = Trim(Me.dgvTVcom.Item(1, indDGV_TV_COM).Value)

        Me.dgvTVcom.Rows.RemoveAt(indDGV_TV_COM)
        If Me.dgvTVcom.Rows.Count > 0 Then
            ' When the removed row was the last one, the row now at that index no longer exists,
            ' so the highlight is cleared on the new last row instead.
            If Me.dgvTVcom.Rows.Count = indDGV_TV_COM Then
                Me.dgvTVcom.Item(0, indDGV_TV_COM - 1).Selected = False
            Else
                Me.dgvTVcom.Item(0, indDGV_TV_COM).Selected = False
            End If
        End If
        ' Resetting the index makes each further move require a fresh click.
        indDGV_TV_COM = -1
    End Sub

    ''' <summary>
    ''' Mirror of btnMas_Click, returning a selected television to dgvTVcom.
    ''' </summary>
    Private Sub btnMenos_Click(sender As Object, e As EventArgs) Handles btnMenos.Click
        If indDGV_TV_COM_SEL = -1 Then
            MsgBox("DEBE ELEGIR UNA TELEVISIÓN PARA QUITARLA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Me.dgvTVcom.Rows.Add()
        Me.dgvTVcom.Item(0, Me.dgvTVcom.Rows.Count - 1).Value = Trim(Me.dgvTVcomSel.Item(0, indDGV_TV_COM_SEL).Value)
        Me.dgvTVcom.Item(1, Me.dgvTVcom.Rows.Count - 1).Value = Trim(Me.dgvTVcomSel.Item(1, indDGV_TV_COM_SEL).Value)

        Me.dgvTVcomSel.Rows.RemoveAt(indDGV_TV_COM_SEL)
        If Me.dgvTVcomSel.Rows.Count > 0 Then
            If Me.dgvTVcomSel.Rows.Count = indDGV_TV_COM_SEL Then
                Me.dgvTVcomSel.Item(0, indDGV_TV_COM_SEL - 1).Selected = False
            Else
                Me.dgvTVcomSel.Item(0, indDGV_TV_COM_SEL).Selected = False
            End If
        End If
        indDGV_TV_COM_SEL = -1
    End Sub

    ''' <summary>
    ''' Loads the clicked television by the id in column 1 into the edit fields and puts the form
    ''' into modify mode.
    ''' </summary>
    Private Sub dgvTV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTV.CellClick
        Dim fila As Integer = Me.dgvTV.CurrentCell.RowIndex
        Dim sSql As String
        Dim tbTVtmp As DataTable

        indDGV_TV = Me.dgvTV.CurrentCell.RowIndex

        Me.grpDes.Visible = True

        sSql = "SELECT * FROM Televisiones"
        sSql = sSql & " WHERE idClase = " & Trim(1)
        sSql = sSql & "   AND idTV    = ?"
        sSql = sSql & " ORDER BY nbTV"
        tbTVtmp = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("?", Trim(Me.dgvTV.Item(1, fila).Value))
            da.Fill(tbTVtmp)
            da.Dispose()
            da = Nothing
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If tbTVtmp.Rows.Count > 0 Then
            Me.dgvTVcomSel.Rows.Clear()
            Me.txtID.Text = Trim(tbTVtmp.Rows(0)("idTV"))
            Me.txtDes.Text = Trim(tbTVtmp.Rows(0)("nbTV"))
            Me.txtCor.Text = Trim(tbTVtmp.Rows(0)("abrTV"))
            ' cbCat is set before cbTipo because its change handler resets or forces the type.
            ' Category 1 clears it and category 2 forces Simple. The type loop that follows then
            ' restores the stored value.
            For intA As Integer = 0 To Me.cbCat.Items.Count - 1
                If Me.cbCat.Items(intA).indice = Trim(tbTVtmp.Rows(0)("idCategoria")) Then
                    Me.cbCat.SelectedIndex = intA
                    Exit For
                End If
            Next
            For intA As Integer = 0 To Me.cbTipo.Items.Count - 1
                If Me.cbTipo.Items(intA).indice = Trim(tbTVtmp.Rows(0)("idTipo")) Then
                    Me.cbTipo.SelectedIndex = intA
                    Exit For
                End If
            Next
            Me.txtSer.Text = ""
            If Not IsDBNull(tbTVtmp.Rows(0)("Servicios")) Then
                ' Strips the wrapping commas for editing, so ",A,B," is shown as "A,B".
                ' Grabar_Television adds them back on save.
                If Len(tbTVtmp.Rows(0)("Servicios")) >= 2 Then
                    Me.txtSer.Text = Mid(Trim(tbTVtmp.Rows(0)("Servicios")), 2, Len(tbTVtmp.Rows(0)("Servicios")) - 2)
                End If
            End If
            ' dgvTVcom is refilled first, and then the stored idsTelevisiones list is passed
            ' together with both grids to fill the selected list.
            Modulos_TV.Sacar_Televisiones_DataGrid(dgvTVcom, 1, 1, 0)
            Modulos_TV.Sacar_Televisiones_DataGrid_Compuestas(dgvTVcomSel, dgvTVcom, tbTVtmp.Rows(0)("idsTelevisiones"))
        Else
            MsgBox("NO EXISTE LA TELEVISIÓN CON ID " & Trim(Me.dgvTV.Item(1, fila).Value), MsgBoxStyle.Exclamation, "")
        End If
        tbTVtmp = Nothing

        Me.dgvTVcom.ClearSelection()
        Me.dgvTVcomSel.ClearSelection()

        indDGV_TV_COM = -1
        indDGV_TV_COM_SEL = -1

        Me.btnAceptar.Enabled = False
        Me.btnModificar.Enabled = True

        ' Only administrators get the combos re-enabled and may delete. Otherwise cbTipo stays
        ' disabled if category 2 disabled it.
        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_ADMIN
                Me.cbCat.Enabled = True
                Me.cbTipo.Enabled = True
                Me.btnEliminar.Enabled = True
        End Select
    End Sub

    Private Sub dgvTV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTV.CellContentClick
    End Sub

    ''' <summary>
    ''' Only column 1 sorts. The Static flag keeps its value between clicks on this form instance,
    ''' so the first click sorts ascending and later clicks alternate.
    ''' </summary>
    Private Sub dgvTV_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvTV.ColumnHeaderMouseClick
        Static CampoActivo As Integer = 1

        If Me.dgvTV.Rows.Count > 0 Then
            Select Case e.ColumnIndex
                Case 1
                    If CampoActivo = 1 Then
                        Me.dgvTV.Sort(New OrdenarColumnaNumerica(SortOrder.Ascending, e.ColumnIndex))
                        CampoActivo = 0
                    Else
                        Me.dgvTV.Sort(New OrdenarColumnaNumerica(SortOrder.Descending, e.ColumnIndex))
                        CampoActivo = 1
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to add mode. Setting both combos to -1 also runs their change handlers,
    ''' which clear txtIdTipo and leave txtIdCat as it is.
    ''' </summary>
    Sub Limpiar_Campos()
        Me.txtDes.Text = ""
        Me.txtID.Text = ""
        Me.txtCor.Text = ""
        Me.txtIdTipo.Text = ""
        Me.txtIdCat.Text = ""
        Me.txtSer.Text = ""
        Me.dgvTVcomSel.Rows.Clear()
        Me.cbTipo.SelectedIndex = -1
        Me.cbCat.SelectedIndex = -1
        Me.grpTVcom.Visible = False

        ' The bounds check matters after a delete, when the stored index can equal the new row
        ' count.
        If indDGV_TV >= 0 AndAlso indDGV_TV < Me.dgvTV.RowCount Then Me.dgvTV.Item(0, indDGV_TV).Selected = False
        Me.grpDes.Visible = True

        Me.btnAceptar.Enabled = True
        Me.btnModificar.Enabled = False
        Me.btnEliminar.Enabled = False
    End Sub

    Private Sub dgvTVcom_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTVcom.CellClick
        indDGV_TV_COM = Me.dgvTVcom.CurrentCell.RowIndex
    End Sub

    Private Sub dgvTVcom_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTVcom.CellContentClick

    End Sub

    Private Sub dgvTVcomSel_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTVcomSel.CellClick
        indDGV_TV_COM_SEL = Me.dgvTVcomSel.CurrentCell.RowIndex
    End Sub

    Private Sub dgvTVcomSel_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTVcomSel.CellContentClick

    End Sub

    ''' <summary>
    ''' Mirrors the chosen indice into txtIdTipo and shows the member-selection group only for
    ''' Compuesta.
    ''' </summary>
    Private Sub cbTipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTipo.SelectedIndexChanged
        If Me.cbTipo.SelectedIndex < 0 Then
            Me.txtIdTipo.Text = ""
            Exit Sub
        End If

        Me.txtIdTipo.Text = Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice

        Select Case Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice
            Case 1
                Me.grpTVcom.Visible = False
            Case 2
                Me.grpTVcom.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' Category 1 clears the type so the user must choose it. Category 2 forces Simple, locks the
    ''' combo and hides the member group, so such televisions cannot be compuesta.
    ''' </summary>
    Private Sub cbCat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCat.SelectedIndexChanged
        If Me.cbCat.SelectedIndex < 0 Then Exit Sub
        Me.txtIdCat.Text = Me.cbCat.Items(Me.cbCat.SelectedIndex).indice
        Me.cbTipo.Enabled = True
        Select Case Me.cbCat.Items(Me.cbCat.SelectedIndex).indice
            Case 1
                Me.cbTipo.SelectedIndex = -1
            Case 2
                For intA As Int16 = 0 To Me.cbTipo.Items.Count - 1
                    If Me.cbTipo.Items(intA).indice = 1 Then
                        Me.cbTipo.SelectedIndex = intA
                    End If
                Next
                Me.cbTipo.Enabled = False
                Me.grpTVcom.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Checks in order description, short name, category, type, and for a compuesta at least two
    ''' selected members. It stops with a message at the first failure and returns True only when
    ''' all pass.
    ''' </summary>
    Function Chequear_Campos() As Boolean
        Chequear_Campos = False

        If Trim(Me.txtDes.Text) = "" Then
            MsgBox("DEBE INTRODUCIR LA DESCRIPCIÓN", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(Me.txtCor.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL NOMBRE CORTO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Me.cbCat.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR LA CATEGORÍA DE LA TELEVISIÓN", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Me.cbTipo.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR SI SE TRATA DE UNA TELEVISIÓN SIMPLE o COMPUESTA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Me.cbTipo.Items(Me.cbTipo.SelectedIndex).indice = 2 Then
            If Me.dgvTVcomSel.Rows.Count <= 1 Then
                MsgBox("DEBE INCLUIR EN LA LISTA DE TELEVISIONES SELECCIONADAS AL MENOS DOS TV's", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        End If

        Chequear_Campos = True
    End Function

End Class

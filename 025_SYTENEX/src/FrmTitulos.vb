' Maintains the Palmares_Titulos table of titles for each sport. On load it fills the sport,
' category, type and season lookup combos and builds identical columns on two grids. Picking a
' sport in cbDep lists its titles in dgvTit, and clicking a row copies that title into the edit
' controls. btnAceptar and btnModificar check input through Chequear_Datos_Entrada and then write
' through an ADODB recordset, as btnEliminar also does. Every write path ends in Limipar_Campos,
' which resets the form and reloads the grid; all queries share the module-level sql string and
' the bdMySQL connection.
Imports ADODB
Public Class FrmTitulos
    Private Sub FrmTitulos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Top = 0
        Me.Left = 0

        ' cbDep must be filled before the loop below, which copies each of its items into
        ' cbDepAlta.
        Cargar_Conceptos(cbDep, 4, "nbConcepto")

        CargarCategorias(cbCat)
        CargarTiposTitulo(cbTip)


        Sacar_Titulos_Cabeceras(dgvFutbol)
        Sacar_Titulos_Cabeceras(dgvTit)

        ' Stays -1 when no sport has indice 1; cbDepAlta then starts with no selection and
        ' dgvFutbol stays empty.
        Dim idFut As Int16 = -1

        For n As Integer = 0 To cbDep.Items.Count - 1
            cbDepAlta.Items.Add(New ELista(Trim(cbDep.Items.Item(n).nombre), cbDep.Items.Item(n).indice, ""))
            If cbDep.Items.Item(n).indice = 1 Then
                idFut = n
            End If
        Next

        ' When idFut is found, changing SelectedIndex raises cbDepAlta_SelectedIndexChanged, which
        ' fills dgvFutbol.
        cbDepAlta.SelectedIndex = idFut

        ' The indice values 0 and 1 are what gets stored in IncrementoYear, and dgvTit_CellClick
        ' matches grid column 5 against them.
        cbTem.Items.Clear()
        cbTem.Items.Add(New ELista("Sacar sólo el año", 0, ""))
        cbTem.Items.Add(New ELista("Sacar la Temporada (suma 1 al año)", 1, ""))

    End Sub


    Public Sub                  Sacar_Titulos(iDep As Int16, dgv As DataGridView)
        Dim Rs As Recordset
        ' Rows come back ordered by type, then category, then id, so the grid shows titles grouped
        ' that way.
        sql = "SELECT idTipoTitulo, idCategoria, idTitulo, nbTitulo, IncrementoYear FROM Palmares_Titulos"
        sql &= " WHERE idDeporte = " & Trim(iDep)
        sql &= " ORDER BY idTipoTitulo, idCategoria, idTitulo"
        Rs = New ADODB.Recordset
        Rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        dgv.Rows.Clear()
        While Not Rs.EOF
            dgv.Rows.Add()

            ' Cell positions follow the layout built in Sacar_Titulos_Cabeceras: 0 type, 1
            ' category id, 2 category name, 3 title id, 4 name, 5 IncrementoYear.
            dgv.Item(0, dgv.RowCount - 1).Value = Trim(Rs.Fields.Item("idTipoTitulo").Value)
            dgv.Item(1, dgv.RowCount - 1).Value = Trim(Rs.Fields.Item("idCategoria").Value)
            ' Finds the category name by a linear scan of cbCat; when no item matches, cell 2 is
            ' left empty.
            For n As Int16 = 0 To cbCat.Items.Count - 1
                If cbCat.Items.Item(n).indice = Rs.Fields.Item("idCategoria").Value Then
                    dgv.Item(2, dgv.RowCount - 1).Value = Trim(cbCat.Items.Item(n).nombre)
                    Exit For
                End If
            Next
            dgv.Item(3, dgv.RowCount - 1).Value = Trim(Rs.Fields.Item("idTitulo").Value)
            dgv.Item(4, dgv.RowCount - 1).Value = Trim(Rs.Fields.Item("nbTitulo").Value)

            ' A null IncrementoYear leaves cell 5 empty.
            If Not IsDBNull(Rs.Fields.Item("IncrementoYear").Value) Then
                dgv.Item(5, dgv.RowCount - 1).Value = Trim(Rs.Fields.Item("IncrementoYear").Value)
            End If
            Rs.MoveNext()
        End While

        Rs.Close()
        Rs = Nothing
    End Sub
    Public Sub                  Sacar_Titulos_Cabeceras(dataGrid As DataGridView)
        Dim columns(30) As DataGridViewColumn
        Dim iPos As Int16

        If dataGrid.ColumnCount > 0 Then
            For n As Int16 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(n))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' UBound of columns(30) is 30, so 31 columns c0 to c30 are created, each 40 wide; only the
        ' first six get headers below.
        For iPos = 0 To UBound(columns)
            ' create column
            columns(iPos) = New DataGridViewTextBoxColumn()
            columns(iPos).Name = "c" & Trim(iPos)
            columns(iPos).Width = 40

        Next

        ' add columns on the grid
        dataGrid.Columns.AddRange(columns)


        dataGrid.Columns(0).HeaderText = "idTipo"
        dataGrid.Columns(1).HeaderText = "idCategoria"
        dataGrid.Columns(2).HeaderText = "Categoria"
        dataGrid.Columns(3).HeaderText = "idTitulo"
        dataGrid.Columns(4).HeaderText = "Titulo"
        dataGrid.Columns(5).HeaderText = "IncrementoYear"

        ' Columns 1 and 2 are hidden but still hold values; dgvTit_CellClick reads the category id
        ' from column 1.
        dataGrid.Columns(1).Visible = False
        dataGrid.Columns(2).Visible = False

        dataGrid.Columns(2).Width = 100
        dataGrid.Columns(4).Width = 150

    End Sub


    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged

        ' Its handler exits early on -1, so txtIdCat keeps its previous value.
        cbCat.SelectedIndex = -1
        Sacar_Titulos(cbDep.SelectedItem.indice, dgvTit)

    End Sub

    Private Sub cbTip_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTip.SelectedIndexChanged
        If cbTip.SelectedIndex < 0 Then
            Exit Sub
        End If


        ' Insert and update read the type from txtidTipo, not from cbTip, so this copy must
        ' happen.
        txtidTipo.Text = cbTip.SelectedItem.indice
    End Sub

    Private Sub cbCat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCat.SelectedIndexChanged
        If cbCat.SelectedIndex < 0 Then
            Exit Sub
        End If

        txtIdCat.text = cbCat.SelectedItem.indice
    End Sub

    Private Sub dgvTit_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTit.CellClick
        ' RowIndex is -1 when a column header is clicked.
        Dim iFila As Int16 = e.RowIndex
        If iFila < 0 Then
            Exit Sub
        End If

        cbTip.SelectedIndex = -1
        For n As Int16 = 0 To cbTip.Items.Count - 1
            ' Grid cells hold trimmed text, so this compares indice with a string through
            ' late-bound conversion.
            If cbTip.Items.Item(n).indice = dgvTit.Item(0, iFila).Value Then
                cbTip.SelectedIndex = n
                Exit For
            End If
        Next

        cbCat.SelectedIndex = -1
        For n As Int16 = 0 To cbCat.Items.Count - 1
            If cbCat.Items.Item(n).indice = dgvTit.Item(1, iFila).Value Then
                cbCat.SelectedIndex = n
                Exit For
            End If
        Next

        txtIdTitulo.Text = dgvTit.Item(3, iFila).Value
        txtTitulo.Text = dgvTit.Item(4, iFila).Value

        ' Sólo tienen el tema del año los títulos de la NBA. Para dichas categorías en la ---
        ' base de datos tienen valor en la columna IncremenotYear 
        cbTem.SelectedIndex = -1
        For n As Int16 = 0 To cbTem.Items.Count - 1
            If cbTem.Items.Item(n).indice = dgvTit.Item(5, iFila).Value Then
                cbTem.SelectedIndex = n
                Exit For
            End If
        Next

        ' Edit mode: disabling Aceptar stops a loaded title from being inserted again, while
        ' delete and modify act on it.
        btnAceptar.Enabled = False
        btnEliminar.Enabled = True
        btnModificar.Enabled = True

    End Sub

    Private Sub dgvTit_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTit.CellContentClick

    End Sub

    ''' <summary>
    ''' Puts the form back in insert mode; cbTip, txtidTipo and cbTem keep their values, and
    ''' txtIdCat becomes "0", so an insert with no category stores 0.
    ''' </summary>
    Public Sub Limipar_Campos()

        cbCat.SelectedIndex = -1
        txtIdCat.text = "0"
        txtIdTitulo.text = ""
        txtTitulo.text = ""

        btnAceptar.Enabled = True
        btnEliminar.Enabled = False
        btnModificar.Enabled = False

        Sacar_Titulos(cbDep.SelectedItem.indice, dgvTit)

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Limipar_Campos()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
'**** ALTA
'*
'***********************************************************************
        If Chequear_Datos_Entrada("A") = False Then
            Exit Sub
        End If

        ' The season option is checked here because Chequear_Datos_Entrada does not look at cbTem.
        If cbTem.SelectedIndex < 0 Then
            MsgBox("DEBE INDICAR LA OPCIÓN DE TEMPORADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        sql = "SELECT * FROM Palmares_Titulos"
        Dim Rs As Recordset
        Rs = New ADODB.Recordset
        ' The whole table is opened with a dynamic, optimistic cursor only so AddNew can append a
        ' row.
        Rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


        Rs.AddNew()

        Rs.Fields.Item("idDeporte").Value = cbDep.SelectedItem.indice
        ' CInt throws if a text box holds non-numeric text; txtIdTitulo is checked only for being
        ' blank.
        Rs.Fields.Item("idTipoTitulo").Value = CInt(txtidTipo.Text)
        Rs.Fields.Item("idCategoria").Value = CInt(txtIdCat.Text)
        Rs.Fields.Item("idTitulo").Value = CInt(txtIdTitulo.text)
        Rs.Fields.Item("nbTitulo").Value = Trim(txtTitulo.Text)

        ' Stores the cbTem indice, 0 or 1, as trimmed text.
        Rs.Fields.Item("IncrementoYear").Value = Trim(cbTem.SelectedItem.indice)

        Rs.Update()
        Rs.Close()
        Rs = Nothing

        Limipar_Campos()
    End Sub

    ''' <summary>
    ''' Returns True only after all checks pass; "M" makes the duplicate check ignore the title
    ''' being edited.
    ''' </summary>
    Public Function             Chequear_Datos_Entrada(sTipo As String) As Boolean
'**** ALTA / MODIFICACIÓN
'*
'***********************************************************************
        ' Return: TRUE CORRECTO; FALSE ERROR

        Chequear_Datos_Entrada = False

        If cbTip.SelectedIndex < 0 Then
            MsgBox("DEDE INDICAR EL TIPO DEL TÍTULO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If


        If Trim(txtIdTitulo.Text) = "" Then
            MsgBox("DEDE INTRODUCIR EL ID DEL TÍTULO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(txtTitulo.Text) = "" Then
            MsgBox("DEDE INTRODUCIR LA DESCRIPCIÓN DEL TÍTULO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        ' Ver si ya existe dicho título ********************************************************
        Dim Rs As Recordset
        sql = "SELECT idTitulo FROM Palmares_Titulos"
        sql &= " WHERE idDeporte = " & Trim(cbDep.SelectedItem.indice)
        ' Wraps the name in double quotes, doubling backslashes and embedded quotes; for example
        ' Copa "A" becomes "Copa ""A""".
        sql &= "   AND nbTitulo = " & Chr(34) & Replace(Replace(Trim(txtTitulo.Text), "\", "\\"), Chr(34), Chr(34) & Chr(34)) & Chr(34)

        Select Case sTipo
            Case "M"
                ' When modifying title 5 under its own name, this clause keeps row 5 from counting
                ' as a duplicate of itself.
                sql &= " AND idTitulo <> " & CInt(Trim(txtIdTitulo.Text))
        End Select

        Rs = New ADODB.Recordset
        Rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)

        If Not Rs.EOF Then
            ' Reports the id of the first matching row.
            MsgBox("YA EXISTE UN TÍTULO CON ESTA DESCRIPCIÓN. ID = " & Trim(Rs.Fields.Item("idTitulo").Value), _
                   MsgBoxStyle.Exclamation, "")
            Rs.Close()
            Rs = Nothing
            Exit Function
        End If

        Rs.Close()
        Rs = Nothing

        Chequear_Datos_Entrada = True

    End Function

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        If Chequear_Datos_Entrada("M") = False Then
            Exit Sub
        End If

        If cbTem.SelectedIndex < 0 Then
            MsgBox("DEBE INDICAR LA OPCIÓN DE TEMPORADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' The row is found by sport and idTitulo; idTitulo itself is never updated, so editing
        ' txtIdTitulo after a row click makes this target a different title.
        sql = "SELECT * FROM Palmares_Titulos"
        sql &= " WHERE idDeporte = " & Trim(cbDep.SelectedItem.indice)
        sql &= "   AND idTitulo  = " & CInt(Trim(txtIdTitulo.Text))

        Dim Rs As Recordset
        Rs = New ADODB.Recordset
        Rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' When nothing matches, nothing is written, but the form is still reset below.
        If Rs.EOF Then
            MsgBox("ERROR. No encuentra el Título con el id = " & Trim(txtIdTitulo.Text), _
                   MsgBoxStyle.Critical, "")
        Else
            Rs.Fields.Item("idTipoTitulo").Value = CInt(txtidTipo.Text)
            Rs.Fields.Item("idCategoria").Value = CInt(txtIdCat.Text)
            Rs.Fields.Item("nbTitulo").Value = Trim(txtTitulo.Text)
            Rs.Fields.Item("IncrementoYear").Value = Trim(cbTem.SelectedItem.indice)

            Rs.Update()
            MsgBox("TÍTULO MODIFICADO", MsgBoxStyle.Information, "")
        End If

        Rs.Close()
        Rs = Nothing

        Limipar_Campos()
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click

        Dim iAns As Int16
        Dim Rs As Recordset

        ' MsgBox returns the button pressed; only an explicit No cancels.
        iAns = MsgBox("¿ DESEA DAR DE BAJA ESTE TÍTULO ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")
        If iAns = vbNo Then
            Exit Sub
        End If

        sql = "SELECT * FROM Palmares_Titulos"
        sql &= " WHERE idDeporte = " & Trim(cbDep.SelectedItem.indice)
        sql &= "   AND idTitulo  = " & CInt(Trim(txtIdTitulo.Text))

        Rs = New ADODB.Recordset
        Rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Rs.EOF Then
            MsgBox("ERROR. No encuentra el Título con el id = " & Trim(txtIdTitulo.Text), _
                   MsgBoxStyle.Critical, "")
        Else
            ' adAffectCurrent removes only the row the cursor is on, the first match of the query.
            Rs.Delete(AffectEnum.adAffectCurrent) ' Borra el actual
            MsgBox("TÍTULO ELIMINADO", MsgBoxStyle.Information, "")
        End If

        Rs.Close()
        Rs = Nothing

        Limipar_Campos()
    End Sub

    Private Sub cbDepAlta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDepAlta.SelectedIndexChanged
        ' This grid is filled from cbDepAlta and is separate from the editing done on dgvTit.
        Sacar_Titulos(cbDepAlta.SelectedItem.indice, dgvFutbol)
    End Sub
End Class

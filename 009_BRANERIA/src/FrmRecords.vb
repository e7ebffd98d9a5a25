' Lets the user list, add, change and delete sports records, each stored as one row of the
' Noticias table in section 7004 and reached over the shared ODBC connection odbcMysql. The sport,
' modality, event and record-type combos filter the grid through Cargar_Records, and
' AñadirRecordDataGrid fills one grid row per database row. Each record's details are packed into
' the Noticia column as "key"="value" pairs joined by "##", and GetCampoResultado reads them back
' by key. Changing a combo triggers handlers that call Limpiar_Campos and Cargar_Records, so
' setting one combo from code can also clear or reload other parts of the form.
Imports System.Data.Odbc


Public Class FrmRecords

    ''' <summary>
    ''' Loads the sport list (with the filter string "(1,2,3,5)"), record types and countries, then
    ''' builds the grid columns.
    ''' </summary>
    Private Sub FrmRecords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        Cargar_Deportes(Nothing, cbDep, "C", "(1,2,3,5)")
        Me.cbTipo.Items.Clear()
        Cargar_Tipos_Record(Nothing, cbTipo, "C")
        ' With a single sport it is selected at once, which raises cbDep_SelectedIndexChanged and
        ' loads events, modalities and records before the user chooses anything.
        If cbDep.Items.Count = 1 Then cbDep.SelectedIndex = 0
        Cargar_Paises(Nothing, cbPais, "C")
        Sacar_Cabeceras_Records(dgvRec)

    End Sub

    ''' <summary>
    ''' Reacts only to a real selection. A cleared combo (index -1) leaves the dependent lists as
    ''' they are.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged

        If cbDep.SelectedIndex >= 0 Then
            Cargar_Pruebas_Records(cbDep.Items(cbDep.SelectedIndex).indice, Nothing, cbPru, "C")

            Dim imodalidadolimpico As Integer = GetModalidadDeporteOlimpico(cbDep.SelectedItem.Indice)
            ' Resetting the modality before its list is reloaded can raise
            ' cbMod_SelectedIndexChanged. That reloads the grid and clears the event, type and
            ' detail fields before the full clear and reload below.
            cbMod.SelectedIndex = -1
            Cargar_Combo_Modalidad(imodalidadolimpico, cbMod)
            Limpiar_Campos(1)
            Cargar_Records()
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the grid as 30 read-only text columns named c0..c29. Only the first 14 get headers.
    ''' Columns 0-7 show decoded record fields, and 8-13 hold ids that dgvRec_CellClick reads back
    ''' by position.
    ''' </summary>
    Sub Sacar_Cabeceras_Records(ByVal DataGrid As DataGridView)
        Dim i As Short
        Dim iMaxColumnas As Short = 30
        Dim dgCol(iMaxColumnas - 1) As DataGridViewColumn

        ' Borramos las columnas anteriores
        If DataGrid.ColumnCount > 0 Then
            ' Drops whatever columns are already there so that repeated calls do not stack a
            ' second set of 30.
            For i = 0 To DataGrid.ColumnCount - 1
                DataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If
        ' The grid only displays data. All changes go through the buttons, which write to the
        ' database and reload.
        DataGrid.RowHeadersVisible = False
        DataGrid.AllowUserToAddRows = False
        DataGrid.AllowUserToDeleteRows = False
        DataGrid.AllowUserToOrderColumns = False
        DataGrid.ReadOnly = True

        For i = 0 To iMaxColumnas - 1
            dgCol(i) = New DataGridViewTextBoxColumn()
            dgCol(i).Name = "c" & Trim(i)
            dgCol(i).Width = 100
        Next
        DataGrid.Columns.AddRange(dgCol)


        ' These positions must match the cell indexes written in AñadirRecordDataGrid and read in
        ' dgvRec_CellClick.
        DataGrid.Columns(0).HeaderText = "Prueba"
        DataGrid.Columns(1).HeaderText = "Modalidad"
        DataGrid.Columns(2).HeaderText = "Tipo Record"
        DataGrid.Columns(3).HeaderText = "Deportista"
        DataGrid.Columns(4).HeaderText = "País"
        DataGrid.Columns(5).HeaderText = "Marca"
        DataGrid.Columns(6).HeaderText = "Lugar"
        DataGrid.Columns(7).HeaderText = "Fecha"


        ' The id columns are not hidden here. Column 9 carries idNoticia, which btnModificar_Click
        ' and btnEliminar_Click use through txtIdRec.
        DataGrid.Columns(8).HeaderText = "idTipoRecord"
        DataGrid.Columns(9).HeaderText = "idRecord"
        DataGrid.Columns(10).HeaderText = "idPrueba"
        DataGrid.Columns(11).HeaderText = "idModalidad"
        DataGrid.Columns(12).HeaderText = "idDeporte"
        DataGrid.Columns(13).HeaderText = "idPaisIso"

        DataGrid.Columns(1).Width = 80
        DataGrid.Columns(2).Width = 60


    End Sub
    ''' <summary>
    ''' Clears the grid, then queries section 7004 with one AND filter for each combo that has a
    ''' selection. The result is added row by row. With no sport selected, no query runs and the
    ''' grid stays empty.
    ''' </summary>
    Sub Cargar_Records()
        Dim sqlTmp As String
        Dim isection As Integer
        Dim i As Integer

        Me.Cursor = Cursors.WaitCursor
        dgvRec.Rows.Clear()
        Dim dbTmp As DataTable
        Dim sTexto As String
        Dim isubject As Integer
        Dim iCat1 As Integer
        Dim iCat2 As Integer

        isection = 7004

        ' Example: sport 12 with only record type 3 chosen gives WHERE idSeccion= 7004 AND
        ' idDeporte =12 AND idAccion =3.
        sqlTmp = "SELECT * FROM Noticias WHERE idSeccion= " & Trim(isection)

        Try

            If cbDep.SelectedIndex > -1 Then

                isubject = cbDep.SelectedItem.Indice

                sqlTmp = sqlTmp & " AND idDeporte =" & Trim(isubject)

                ' The modality is stored in TipoProtagonista and the event in idCompe, so those
                ' columns act as the filters for cbMod and cbPru.
                If cbMod.SelectedIndex > -1 Then
                    iCat1 = cbMod.SelectedItem.Indice
                    sqlTmp = sqlTmp & " AND TipoProtagonista =" & Trim(iCat1)
                End If
                If cbPru.SelectedIndex > -1 Then
                    iCat2 = cbPru.SelectedItem.Indice
                    sqlTmp = sqlTmp & " AND idCompe =" & Trim(iCat2)
                End If

                If cbTipo.SelectedIndex > -1 Then sqlTmp = sqlTmp & " AND idAccion =" & Trim(cbTipo.SelectedItem.Indice)

                dbTmp = New DataTable()
                Try
                    ' A failed fill shows the SQL and the error, restores the cursor and returns,
                    ' leaving the grid cleared.
                    Dim odbcAdaptertmp As New OdbcDataAdapter(sqlTmp, odbcMysql)
                    odbcAdaptertmp.Fill(dbTmp)
                    odbcAdaptertmp.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try

                ' Each DataRow is turned into one grid row. An error while decoding a row goes to
                ' the outer Catch, which restores the cursor and shows the exception.
                For i = 0 To dbTmp.Rows.Count - 1
                    sTexto = dbTmp.Rows(i).Item("Noticia")

                    AñadirRecordDataGrid(dbTmp.Rows(i))

                Next
                dbTmp = Nothing
            End If
            Me.Cursor = Cursors.Default


        Catch ex As Exception

            Me.Cursor = Cursors.Default

            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the form, refuses a second record with the same sport, event and record type, and
    ''' otherwise inserts a new Noticias row. In both cases the grid is then reloaded and the form
    ''' cleared.
    ''' </summary>
    Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click


        If Chequear_Datos("A") = False Then Exit Sub


        ' Chequear que no haya un Record con esta prueba ya en la base de datos
        ' si existe sacame error
        Dim sqlTmp As String
        Dim sql As String
        Dim dbO As DataTable

        ' The duplicate check ignores the modality, so two modalities cannot each hold a record of
        ' the same type for one event.
        sqlTmp = "SELECT * FROM Noticias WHERE idSeccion= " & Trim(7004)
        sqlTmp = sqlTmp & " AND idDeporte = " & Trim(cbDep.SelectedItem.indice)
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(cbPru.SelectedItem.indice)
        sqlTmp = sqlTmp & " AND idAccion = " & Trim(cbTipo.SelectedItem.indice)


        dbO = New DataTable
        Try
            Dim odbcAdapEuskaraOf As New OdbcDataAdapter(sqlTmp, odbcMysql)
            odbcAdapEuskaraOf.Fill(dbO)
            odbcAdapEuskaraOf.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        ' On a duplicate, the user gets a message and no row is written, but the reload and clear
        ' after the If still run.
        If dbO.Rows.Count > 0 Then
            MsgBox("YA EXISTE EL RECORD PARA ESTA PRUEBA", MsgBoxStyle.Critical, "")
            dbO = Nothing
        Else

            ' Vamos a hacer el insert en mysqldb de la noticia
            ' Obtenemos el siguiente id a partir del maximo de las dos tablas.

            Dim newid As Integer
            Dim snoticia As String
            Dim idtipoparticipante As String

            ' The same id is written both as idNoticia and as idRecord inside the encoded text, so
            ' the grid's column 9 and the text agree.
            newid = Sacar_Maximo_id_Tabla("Noticias", "idNoticia")

            ' idTipoParticipante is read from the event item's indicealfa text with the same key
            ' lookup that is used on Noticia.
            idtipoparticipante = GetCampoResultado(cbPru.SelectedItem.indicealfa, "idTipoParticipante")

            snoticia = ""

            ' Builds the Noticia text, e.g. new id 120 and type 2 start it as
            ' "idRecord"="120"##"idTipoRecord"="2". Names pass through FormatMysqlText. The other
            ' values are only trimmed.
            snoticia = """idRecord""=" & Chr(34) & Trim(newid) & Chr(34)

            snoticia = snoticia & "##" & """idTipoRecord""=" & Chr(34) & Trim(cbTipo.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """idDeporte""=" & Chr(34) & Trim(cbDep.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """idModalidad""=" & Chr(34) & Trim(cbMod.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """idPrueba""=" & Chr(34) & Trim(cbPru.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """Deportista""=" & Chr(34) & Trim(txtJug.Text) & Chr(34)

            snoticia = snoticia & "##" & """Pais""=" & Chr(34) & Trim(cbPais.SelectedItem.Indicealfa) & Chr(34)

            snoticia = snoticia & "##" & """idPaisIso""=" & Chr(34) & Trim(cbPais.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """Marca""=" & Chr(34) & Trim(txtMar.Text) & Chr(34)

            snoticia = snoticia & "##" & """Lugar""=" & Chr(34) & Trim(txtLug.Text) & Chr(34)

            snoticia = snoticia & "##" & """Fecha""=" & Chr(34) & Trim(txtFec.Text) & Chr(34)

            snoticia = snoticia & "##" & """idTipoParticipante""=" & Chr(34) & Trim(idtipoparticipante) & Chr(34)

            snoticia = snoticia & "##" & """Prueba""=" & Chr(34) & FormatMysqlText(cbPru.SelectedItem.nombre) & Chr(34)

            snoticia = snoticia & "##" & """Deporte""=" & Chr(34) & FormatMysqlText(cbDep.SelectedItem.nombre) & Chr(34)

            snoticia = snoticia & "##" & """Modalidad""=" & Chr(34) & FormatMysqlText(cbMod.SelectedItem.nombre) & Chr(34)

            snoticia = snoticia & "##" & """TipoRecord""=" & Chr(34) & Trim(cbTipo.SelectedItem.nombre) & Chr(34)

            ' Several columns are reused: Titulo takes the event name, idIdioma the country id,
            ' Subtitulo the athlete, FechaCreacion the sport name, idRevision the participant
            ' type, FechaRevision the date, HoraCreacion the mark and HoraRevision the place.
            sql = "INSERT INTO Noticias ("
            sql = sql & "idNoticia"
            sql = sql & ",idSeccion"
            sql = sql & ",idCompe"
            sql = sql & ",idDeporte"
            sql = sql & ",TipoProtagonista"
            sql = sql & ",Titulo"
            sql = sql & ",idIdioma"
            sql = sql & ",Subtitulo"
            sql = sql & ",FechaCreacion"
            sql = sql & ",idAccion"
            sql = sql & ",idRevision"
            sql = sql & ",Noticia"
            sql = sql & ",FechaRevision"
            sql = sql & ",HoraCreacion"
            sql = sql & ",HoraRevision"
            sql = sql & ",Prioridad"
            sql = sql & ",usrAlta"
            sql = sql & ") VALUES ("
            sql = sql & Trim(newid)
            sql = sql & "," & Trim(7004)
            sql = sql & "," & Trim(cbPru.SelectedItem.indice)
            sql = sql & "," & Trim(cbDep.SelectedItem.Indice)
            sql = sql & "," & Trim(cbMod.SelectedItem.Indice)
            sql = sql & ",'" & FormatMysqlText(cbPru.SelectedItem.nombre) & "'"
            sql = sql & "," & Trim(cbPais.SelectedItem.Indice)
            sql = sql & ",'" & FormatMysqlText(Trim(txtJug.Text)) & "'"
            ' Mid keeps at most the first 24 characters of the sport name, so a 30-character name
            ' is stored as its first 24.
            sql = sql & ",'" & Mid(FormatMysqlText(cbDep.SelectedItem.nombre), 1, 24) & "'"
            sql = sql & "," & Trim(cbTipo.SelectedItem.Indice)
            sql = sql & "," & Trim(Trim(idtipoparticipante))
            sql = sql & ",'" & FormatMysqlText(snoticia) & "'"
            sql = sql & ",'" & FormatMysqlText(txtFec.Text) & "'"
            ' Mark and place are cut to 19 characters each here. The full values are still kept in
            ' the Noticia text.
            sql = sql & ",'" & Mid(FormatMysqlText(txtMar.Text), 1, 19) & "'"  ' aqui ponemos la marca
            sql = sql & ",'" & Mid(FormatMysqlText(txtLug.Text), 1, 19) & "'"  ' aqui ponemos el lugar
            sql = sql & ",0"
            sql = sql & ",''"
            sql = sql & ")"
            ' If the insert fails, the SQL and error are shown and the handler returns without
            ' reloading or clearing, so the user's input stays on the form.
            Try
                Dim sqlCmd As New OdbcCommand(sql, odbcMysql)
                sqlCmd.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try


            MsgBox("RECORD AÑADIDO", MsgBoxStyle.Information, "")
        End If

        dbO = Nothing
        Cargar_Records()
        Limpiar_Campos(1)


    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Each failing check shows its own message and
    ''' exits with the default False. "A" (add) also requires sport, modality and event. Other
    ''' values skip those three and start at the record type.
    ''' </summary>
    Function Chequear_Datos(ByVal sMov As String) As Boolean
        Dim Datos_Ok As Boolean = False

        If sMov = "A" Then

            If cbDep.SelectedIndex < 0 Then
                MsgBox("DEBE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If cbMod.SelectedIndex < 0 Then
                MsgBox("DEBE ELEGIR UNA MODALIDAD", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If cbPru.SelectedIndex < 0 Then
                MsgBox("DEBE ELEGIR UNA PRUEBA", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

        End If

        If cbTipo.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR EL TIPO DE RECORD", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If


        If Trim(txtJug.Text) = "" Then
            MsgBox("DEBE INTRODUCIR UN DEPORTISTA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If cbPais.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR UNA PAIS", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txtMar.Text) = "" Then
            MsgBox("DEBE INTRODUCIR LA MARCA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txtLug.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL LUGAR DEL RECORD", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(txtFec.Text) = "" Then
            MsgBox("DEBE INTRODUCIR LA FECHA EN FORMATO DD-MM-AAAA", MsgBoxStyle.Exclamation, "")
            Exit Function
        Else
            ' Slashes and dots become hyphens, so input typed with either separator reaches
            ' Fecha_Correcta with "-" as the separator. The text box is rewritten, so the
            ' normalized date is also what gets stored.
            txtFec.Text = Replace(txtFec.Text, "/", "-")
            txtFec.Text = Replace(txtFec.Text, ".", "-")

            If Not Fecha_Correcta("FECHA DE RÉCORD", txtFec.Text, "DMA", 10, "-", True) Then Exit Function
        End If


        Datos_Ok = True

        Return Datos_Ok

    End Function
    ''' <summary>
    ''' Each level clears the fields that depend on it: 1 clears everything below the sport, 2 keeps
    ''' the modality, 3 keeps the event as well, and 4 keeps the record type too. The sport combo is
    ''' never cleared.
    ''' </summary>
    Sub Limpiar_Campos(ByVal tipo As Integer)
        Select Case tipo
            Case 1 'Deporte
                cbTipo.SelectedIndex = -1
                cbTipo.Text = ""
                cbPru.SelectedIndex = -1
                cbPru.Text = ""
                txtJug.Text = ""
                cbPais.SelectedIndex = -1
                cbPais.Text = ""
                cbMod.SelectedIndex = -1
                cbMod.Text = ""
                txtMar.Text = ""
                txtLug.Text = ""
                txtFec.Text = ""
                txtIdRec.Text = ""

            Case 2 ' Modalidad
                cbTipo.SelectedIndex = -1
                cbTipo.Text = ""
                cbPru.SelectedIndex = -1
                cbPru.Text = ""
                txtJug.Text = ""
                cbPais.SelectedIndex = -1
                cbPais.Text = ""
                txtMar.Text = ""
                txtLug.Text = ""
                txtFec.Text = ""
                txtIdRec.Text = ""
            Case 3 ' Prueba
                cbTipo.SelectedIndex = -1
                cbTipo.Text = ""
                txtJug.Text = ""
                cbPais.SelectedIndex = -1
                cbPais.Text = ""
                txtMar.Text = ""
                txtLug.Text = ""
                txtFec.Text = ""
                txtIdRec.Text = ""
            Case 4 ' Tipo record
                txtJug.Text = ""
                cbPais.SelectedIndex = -1
                cbPais.Text = ""
                txtMar.Text = ""
                txtLug.Text = ""
                txtFec.Text = ""
                txtIdRec.Text = ""
        End Select
        ' Every call puts the form back in add mode. Modify and delete stay disabled until a grid
        ' row is clicked.
        btnAñadir.Enabled = True
        btnModificar.Enabled = False
        btnEliminar.Enabled = False

    End Sub

    ''' <summary>
    ''' Reloads with the new modality filter, then clears the event, type and detail fields.
    ''' </summary>
    Private Sub cbMod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMod.SelectedIndexChanged


        Cargar_Records()
        Limpiar_Campos(2)

    End Sub


    ''' <summary>
    ''' Copies the clicked record into the edit controls and switches to edit mode.
    ''' </summary>
    Private Sub dgvRec_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRec.CellClick

        Dim irow As Integer
        Dim i As Short
        irow = dgvRec.CurrentCell.RowIndex
        ' The combo handlers below reload the grid, so the clicked row's cells are read from the row
        ' itself and not by its index.
        Dim fila As DataGridViewRow = dgvRec.Rows(irow)

        ' Modalidad
        For i = 0 To cbMod.Items.Count - 1
            ' The modality must be set first: its handler reloads the grid and clears the event
            ' and type, which are set again right after.
            If Trim(fila.Cells(11).Value) = cbMod.Items(i).indice Then
                cbMod.SelectedIndex = i
                Exit For
            End If
        Next
        ' Prueba
        For i = 0 To cbPru.Items.Count - 1
            If Trim(fila.Cells(10).Value) = cbPru.Items(i).indice Then
                cbPru.SelectedIndex = i
                Exit For
            End If
        Next

        ' The type is set after the event because the cbPru handler clears it. This is the only
        ' comparison here that does not trim the cell value.
        For i = 0 To cbTipo.Items.Count - 1
            If fila.Cells(8).Value = cbTipo.Items(i).indice Then
                cbTipo.SelectedIndex = i
                Exit For
            End If
        Next

        ' The country is cleared first so that a code with no matching item leaves the combo empty
        ' rather than showing the previous country.
        cbPais.SelectedIndex = -1
        For i = 0 To cbPais.Items.Count - 1
            If Trim(fila.Cells(13).Value) = (cbPais.Items(i).indice) Then
                cbPais.SelectedIndex = i
                Exit For
            End If
        Next

        ' Text fields are filled last because each combo handler above blanks them.
        txtJug.Text = fila.Cells(3).Value
        txtMar.Text = fila.Cells(5).Value
        txtLug.Text = fila.Cells(6).Value
        txtFec.Text = fila.Cells(7).Value
        txtIdRec.Text = fila.Cells(9).Value

        btnAñadir.Enabled = False
        btnModificar.Enabled = True
        btnEliminar.Enabled = True


    End Sub

    Private Sub dgvRec_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRec.CellContentClick


    End Sub

    ''' <summary>
    ''' Re-validates the form, looks up the clicked record by id, and rewrites its encoded text and
    ''' display columns. If no row matches, nothing is updated and no message appears, but the form
    ''' is still cleared and reloaded.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click

        If Chequear_Datos("M") = False Then Exit Sub


        Dim sqlTmp As String
        Dim snoticia As String
        Dim idtipoparticipante As String

        Dim sql As String
        Dim dbO As DataTable

        ' The lookup uses sport and event in section 7004 and the clicked row's id (txtIdRec, as
        ' btnEliminar_Click does), so an event's other records are left as they are.
        sqlTmp = "SELECT * FROM Noticias WHERE idSeccion= " & Trim(7004)
        sqlTmp = sqlTmp & " AND idDeporte = " & Trim(cbDep.SelectedItem.indice)
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(cbPru.SelectedItem.indice)
        sqlTmp = sqlTmp & " AND idNoticia = ?"

        dbO = New DataTable
        Try
            Dim odbcAdapEuskaraOf As New OdbcDataAdapter(sqlTmp, odbcMysql)
            ' The OdbcDataAdapter binds parameters by position, so this value fills the single ?
            ' marker.
            odbcAdapEuskaraOf.SelectCommand.Parameters.AddWithValue("?", Trim(txtIdRec.Text))
            odbcAdapEuskaraOf.Fill(dbO)
            odbcAdapEuskaraOf.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' idAccion, idCompe, TipoProtagonista and idRevision are not in the SET list, so those
        ' columns keep their stored values while the Noticia text takes the current combo choices.
        If dbO.Rows.Count > 0 Then
            idtipoparticipante = GetCampoResultado(cbPru.SelectedItem.indicealfa, "idTipoParticipante")

            ' The record's id is taken from the fetched row, not from the text box, so the encoded
            ' idRecord matches the updated row.
            snoticia = """idRecord""=" & Chr(34) & Trim(dbO.Rows(0).Item("idNoticia")) & Chr(34)

            snoticia = snoticia & "##" & """idTipoRecord""=" & Chr(34) & Trim(cbTipo.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """idDeporte""=" & Chr(34) & Trim(cbDep.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """idModalidad""=" & Chr(34) & Trim(cbMod.SelectedItem.indice) & Chr(34)

            snoticia = snoticia & "##" & """idPrueba""=" & Chr(34) & Trim(cbPru.SelectedItem.indice) & Chr(34)

            snoticia = snoticia & "##" & """Deportista""=" & Chr(34) & Trim(txtJug.Text) & Chr(34)

            snoticia = snoticia & "##" & """Pais""=" & Chr(34) & Trim(cbPais.SelectedItem.Indicealfa) & Chr(34)

            snoticia = snoticia & "##" & """idPaisIso""=" & Chr(34) & Trim(cbPais.SelectedItem.Indice) & Chr(34)

            snoticia = snoticia & "##" & """Marca""=" & Chr(34) & Trim(txtMar.Text) & Chr(34)

            snoticia = snoticia & "##" & """Lugar""=" & Chr(34) & Trim(txtLug.Text) & Chr(34)

            snoticia = snoticia & "##" & """Fecha""=" & Chr(34) & Trim(txtFec.Text) & Chr(34)

            snoticia = snoticia & "##" & """idTipoParticipante""=" & Chr(34) & Trim(idtipoparticipante) & Chr(34)

            snoticia = snoticia & "##" & """Prueba""=" & Chr(34) & FormatMysqlText(cbPru.SelectedItem.nombre) & Chr(34)

            snoticia = snoticia & "##" & """Deporte""=" & Chr(34) & FormatMysqlText(cbDep.SelectedItem.nombre) & Chr(34)

            snoticia = snoticia & "##" & """Modalidad""=" & Chr(34) & FormatMysqlText(cbMod.SelectedItem.nombre) & Chr(34)

            snoticia = snoticia & "##" & """TipoRecord""=" & Chr(34) & Trim(cbTipo.SelectedItem.nombre) & Chr(34)

            ' Mark, place, date, country and athlete go back into the same reused columns as in
            ' btnAñadir_Click, this time without the length cuts.
            sql = "UPDATE Noticias  SET "

            sql = sql & "Noticia ='" & FormatMysqlText(snoticia) & "'"

            sql = sql & ",HoraCreacion='" & FormatMysqlText(txtMar.Text) & "'" ' aqui ponemos la Marca
            sql = sql & ",HoraRevision='" & FormatMysqlText(txtLug.Text) & "'" ' aqui ponemos el Lugar
            sql = sql & ",FechaRevision='" & FormatMysqlText(txtFec.Text) & "'" ' aqui ponemos la Fecha
            sql = sql & ",idIdioma=" & Trim(cbPais.SelectedItem.Indice) ' ponemos elranex
            sql = sql & ",Subtitulo='" & FormatMysqlText(txtJug.Text) & "'" ' ponemos el deportista en el subtitulo

            sql = sql & " WHERE idNoticia = " & Trim(dbO.Rows(0).Item("idNoticia"))

            Try
                Dim sqlCmd As New OdbcCommand(sql, odbcMysql)
                sqlCmd.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        End If

        ' Clears at level 3, which keeps sport, modality and event, so the reload lists the same
        ' event's records.
        dbO = Nothing
        Limpiar_Campos(3)
        Cargar_Records()

    End Sub

    ''' <summary>
    ''' After a Yes, deletes the Noticias row whose id is in txtIdRec, then clears the form and
    ''' reloads.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim sql As String

        If MsgBox("¿DESEA BORRAR ESTE RÉCORD?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") = MsgBoxResult.No Then
            Exit Sub
        End If


        sql = "DELETE FROM Noticias WHERE  idNoticia= ?"
        Try
            Dim sqlCmd As New OdbcCommand(sql, odbcMysql)
            ' ODBC parameters are positional, so the name "@idNoticia" is ignored and the value
            ' fills the ? marker.
            sqlCmd.Parameters.AddWithValue("@idNoticia", Trim(txtIdRec.Text))
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        MsgBox("EL RÉCORD HA SIDO BORRADO", MsgBoxStyle.Information, "")
        Limpiar_Campos(1)
        Cargar_Records()

    End Sub

    ''' <summary>
    ''' Clears the type and detail fields, then reloads with the new event filter.
    ''' </summary>
    Private Sub cbPru_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPru.SelectedIndexChanged

        'Cargamos los records de la prueba
        Limpiar_Campos(3)

        Cargar_Records()

    End Sub

    ''' <summary>
    ''' Appends one grid row. Columns 0-7 and 13 come from the Noticia text, and 8-12 from the row's
    ''' own columns.
    ''' </summary>
    Sub AñadirRecordDataGrid(ByVal wRow As DataRow)

        Dim idsubject As Integer
        Dim icat1 As Integer
        Dim icat2 As Integer
        Dim itiporecord As Integer
        Dim stext As String

        ' Integer assignments throw if these columns are NULL. Cargar_Records catches that and
        ' stops listing.
        idsubject = wRow.Item("idDeporte")
        icat1 = wRow.Item("TipoProtagonista")
        icat2 = wRow.Item("idCompe")
        itiporecord = wRow.Item("idAccion")

        stext = wRow.Item("Noticia")

        dgvRec.Rows.Add()

        ' Writes into the row just added, at index Rows.Count - 1, because AllowUserToAddRows is
        ' off and there is no trailing blank row.
        dgvRec.Item(0, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Prueba")
        dgvRec.Item(1, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Modalidad")
        dgvRec.Item(2, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "TipoRecord")
        dgvRec.Item(3, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Deportista")
        dgvRec.Item(4, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Pais")
        dgvRec.Item(5, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Marca")
        dgvRec.Item(6, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Lugar")
        dgvRec.Item(7, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "Fecha")

        ' The ids are stored as trimmed strings so that dgvRec_CellClick can compare them with the
        ' combo items' indice values.
        dgvRec.Item(8, dgvRec.Rows.Count - 1).Value = Trim(itiporecord)
        dgvRec.Item(9, dgvRec.Rows.Count - 1).Value = Trim(wRow.Item("idNoticia"))
        dgvRec.Item(10, dgvRec.Rows.Count - 1).Value = Trim(icat2)
        dgvRec.Item(11, dgvRec.Rows.Count - 1).Value = Trim(icat1)
        dgvRec.Item(12, dgvRec.Rows.Count - 1).Value = Trim(idsubject)
        dgvRec.Item(13, dgvRec.Rows.Count - 1).Value = GetCampoResultado(stext, "idPaisIso")


    End Sub

    ''' <summary>
    ''' Only clears the detail fields. The grid is not reloaded here, even though Cargar_Records
    ''' filters by record type.
    ''' </summary>
    Private Sub cbTipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTipo.SelectedIndexChanged
        Limpiar_Campos(4)
    End Sub
End Class

' Manages collaborator records through a grid and an edit panel: it lists, searches, creates,
' modifies and soft-deletes rows of Agencia_Colaboradores, and validates the Spanish account code
' (CCC), IBAN and NIF. Sacar_Colaboradores reloads the grid from the criterion combo and rebuilds
' the pay-to list from the loaded rows. A cell click copies one row into the panel and stores its
' row index in the shared iRowItem. Grabar_Colaborador and btnEliminar_Click then use that index.
' Activar_Desactivar_Botones switches between new-entry mode (only Aceptar on) and edit mode
' (Modificar, Eliminar and Cartas on).
Imports ADODB
Imports System.Windows.Forms.Form
Imports System.Data.OleDb
Public Class frmColaboradores

    Private Sub frmColaboradores_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Opens at the same screen position as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' Cargamos el combo de selección de Clientes con Servicios o SIN Servicios
        cbCriterio.Items.Clear()
        ' Each addLista item carries a display text and a numeric indice. Sacar_Colaboradores and
        ' btnBuscar_Click read that indice (1, 2 or 3) to choose the Historico filter.
        cbCriterio.Items.Add(New addLista("Colaboradores con Servicios", 1, 0))
        cbCriterio.Items.Add(New addLista("Colaboradores sin Servicios", 2, 0))
        cbCriterio.Items.Add(New addLista("Todos los Colaboradores", 3, 0))
        ' Setting the index raises cbCriterio.SelectedIndexChanged, so the grid is loaded with
        ' collaborators that have Historico = 0 as soon as the form opens.
        cbCriterio.SelectedIndex = 0

        ' Cargamos el combo de Tipos de Colaboradores
        cb_Tipo.Items.Clear()
        ' The indice of each type is the value stored in the Tipo column. The grid click and the
        ' search both match on it, and Grabar_Colaborador writes it.
        cb_Tipo.Items.Add(New addLista("Corresponsal", 1, 0))
        cb_Tipo.Items.Add(New addLista("Fotógrafo", 2, 0))
        cb_Tipo.Items.Add(New addLista("Corresponsal y Fotógrafo", 3, 0))

        ' Cargamos el combo de Provincias
        Modulos_sql_Tablas.Cargar_Tablas_Combo(cb_Provincia, "Provincias", "Provincia", "idProvincia", "Provincia", -1, "Pais='ESP'", True)

        btn_Cartas.Enabled = True

        ' Limpiamos la frase (sin subrayado que nos queda en la propiedad TEXT)  -> Cargamos la ruta
        libLink.Links.Remove(libLink.Links(0))
        libLink.Links.Add(0, libLink.Text.Length, "http://www.calculatuiban.com/")

    End Sub

    Private Sub cbTipoCol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCriterio.SelectedIndexChanged

        ' Controlamos la CARGA del Comboo al inicio del Formulario
        If cbCriterio.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' Cargamos los datos de Colaboradores
        Sacar_Colaboradores()

    End Sub

    ''' <summary>
    ''' Reloads the grid for the chosen criterion, rebuilds the pay-to combo from the rows now in
    ''' the grid, and resets the panel to new-entry mode. The save, modify and delete handlers call
    ''' it to refresh the view.
    ''' </summary>
    Public Sub Sacar_Colaboradores()
        Dim i As Short

        ' Seleccionamos COLABORADORES según MENÚ SELECCIONADO
        Select Case cbCriterio.SelectedItem.indice
            Case 1
                Modulos_sql_Colaboradores.Cargar_Colaboradores_Datagrid(dgvCOL, "AND Historico = 0")
            Case 2
                Modulos_sql_Colaboradores.Cargar_Colaboradores_Datagrid(dgvCOL, "AND Historico = 1")
            Case 3
                Modulos_sql_Colaboradores.Cargar_Colaboradores_Datagrid(dgvCOL, "")
        End Select

        ' Cargamos el Combo del id de pago
        cb_idPago.Items.Clear()
        ' The pay-to list holds only the collaborators currently loaded. With criterion 1, a
        ' collaborator marked Historico = 1 cannot be picked as payee.
        For i = 0 To dgvCOL.RowCount - 1
            cb_idPago.Items.Add(New addLista(dgvCOL.Item("nbColaborador", i).Value, dgvCOL.Item("idColaborador", i).Value, 0))
        Next i

        ' Limpiamos los campos de edición
        Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Copies the clicked row into the edit controls and switches to edit mode. The row index is
    ''' kept in the shared iRowItem, which modify, delete and change logging use later.
    ''' </summary>
    Private Sub dgvCOL_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCOL.CellClick
        Dim iFila As Short
        Dim i As Short
        Dim j As Short

        ' Cargamos numero de fila
        iFila = e.RowIndex
        ' A click on a column header gives RowIndex -1; this guard ignores it.
        iRowItem = iFila

        ' Controlamos que se seleccionen filas completas
        If iRowItem < 0 Then
            Exit Sub
        End If

        ' Limpiamos los campos de Edición
        Modulos_Funciones_MIRARIX.Limpiar_Campos_Formulario(Me)

        ' Cargamos los datos del COLABORADOR seleccionado
        txt_idColaborador.Text = dgvCOL.Item("idColaborador", iFila).Value
        txt_Nombre.Text = dgvCOL.Item("Nombre", iFila).Value
        txt_Apellido1.Text = dgvCOL.Item("Apellido1", iFila).Value
        txt_Apellido2.Text = dgvCOL.Item("Apellido2", iFila).Value
        txt_Nif.Text = dgvCOL.Item("NIF", iFila).Value
        ' Coordinador, Firma and NoPagar are stored as numbers (Grabar_Colaborador writes Int16),
        ' and Convert.ToBoolean turns any non-zero value into checked.
        chk_Coordinador.Checked = Convert.ToBoolean(dgvCOL.Rows(iFila).Cells("Coordinador").Value)
        chk_Firma.Checked = Convert.ToBoolean(dgvCOL.Rows(iFila).Cells("Firma").Value)

        ' Cargamos Tipos de Categorias del servicio seleccionado
        For i = 0 To cb_Tipo.Items.Count - 1
            If Trim(cb_Tipo.Items(i).indice) = Trim(dgvCOL.Item("Tipo", iFila).Value) Then
                cb_Tipo.SelectedIndex = i
                Exit For
            End If
        Next i

        txt_Observaciones.Text = dgvCOL.Item("Observaciones", iFila).Value

        txt_Movil.Text = dgvCOL.Item("Movil", iFila).Value
        txt_Telefono1.Text = dgvCOL.Item("Telefono1", iFila).Value
        txt_Telefono2.Text = dgvCOL.Item("Telefono2", iFila).Value
        txt_Telefono3.Text = dgvCOL.Item("Telefono3", iFila).Value
        txt_email.Text = dgvCOL.Item("email", iFila).Value

        txt_Direccion.Text = dgvCOL.Item("Direccion", iFila).Value
        txt_Localidad.Text = dgvCOL.Item("Localidad", iFila).Value
        txt_CP.Text = dgvCOL.Item("CP", iFila).Value
        ' Cargamos la Provincia del colaborador seleccionado
        For j = 0 To cb_Provincia.Items.Count - 1
            ' Provinces are matched by name, not by id, because the grid exposes the Provincia
            ' text column.
            If Trim(cb_Provincia.Items(j).nombre) = Trim(dgvCOL.Item("Provincia", iFila).Value) Then
                cb_Provincia.SelectedIndex = j
                Exit For
            End If
        Next j
        chk_NoPagar.Checked = Convert.ToBoolean(dgvCOL.Rows(iFila).Cells("NoPagar").Value)
        txt_Fijo.Text = dgvCOL.Item("Fijo", iFila).Value

        ' Cuenta is stored as "BBBB-OOOO-DD-CCCCCCCCCC" (see Grabar_Colaborador). Splitting on "-"
        ' gives bank, office, check digits and account number in elements 0 to 3.
        If (Trim(dgvCOL.Item("Cuenta", iFila).Value) <> "") Then
            Dim arySeparador() As String
            arySeparador = Split(dgvCOL.Item("Cuenta", iFila).Value, "-")
            txt_CCC_BAN.Text = arySeparador(0)
            txt_CCC_OFI.Text = arySeparador(1)
            txt_CCC_DC.Text = arySeparador(2)
            txt_CCC_CTA.Text = arySeparador(3)
        End If

        ' txt_IBAN gets the compact IBAN. txt_IBAN_papel gets the printed form.
        If (Trim(dgvCOL.Item("IBAN", iFila).Value) <> "") Then
            txt_IBAN.Text = Trim(dgvCOL.Item("IBAN", iFila).Value)

            txt_IBAN_papel.Text = "IBAN"
            ' Appends the IBAN in blocks of four characters. For example, a 24-character IBAN
            ' gives six blocks: "IBAN ES91 2100 ...". The last block is shorter when the length is
            ' not a multiple of four.
            For i = 1 To Len(dgvCOL.Item("IBAN", iFila).Value) Step 4
                txt_IBAN_papel.Text = txt_IBAN_papel.Text & " " & Mid(dgvCOL.Item("IBAN", iFila).Value, i, 4)
            Next i
        End If

        If (Trim(dgvCOL.Item("BIC_SWIFT", iFila).Value) <> "") Then
            txt_BIC.Text = Trim(dgvCOL.Item("BIC_SWIFT", iFila).Value)
        End If

        ' Cargamos el COLABORADOR al que pagar
        cb_idPago.BackColor = Color.White
        For i = 0 To cb_idPago.Items.Count - 1
            If Trim(cb_idPago.Items(i).indice) = Trim(dgvCOL.Item("idPago", iFila).Value) Then
                cb_idPago.SelectedIndex = i
                cb_idPago.BackColor = Color.LemonChiffon
                Exit For
            End If
        Next i

        ' Colores de los campos de edición
        Activar_Desactivar_Botones(False)
        Select Case Nivel_Usuario
            Case 99
                btnEliminar.Enabled = True
        End Select
        txt_idColaborador.ReadOnly = True
        btn_Cartas.Enabled = True
    End Sub

    Private Sub dgvCOL_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCOL.CellContentClick

    End Sub

    ''' <summary>
    ''' Returns the panel to new-entry mode. ClearSelection also matters to btn_Cartas_Click, which
    ''' treats an empty selection as "send to all".
    ''' </summary>
    Public Sub Limpiar_Campos()

        ' Limpiamos TODOS los campos de la forma
        Modulos_Funciones_MIRARIX.Limpiar_Campos_Formulario(Me)
        dgvCOL.ClearSelection()

        ' Y activamos o desactivamos los botones
        txt_idColaborador.ReadOnly = False
        Activar_Desactivar_Botones(True)

    End Sub

    ''' <summary>
    ''' Passing True gives new-entry mode (only Aceptar is active). Passing False gives edit mode
    ''' (Modificar, Eliminar and Cartas are active). Callers may override individual buttons
    ''' afterwards.
    ''' </summary>
    Public Sub Activar_Desactivar_Botones(ByVal bActivo As Boolean)

        btnAceptar.Enabled = bActivo
        btnModificar.Enabled = Not bActivo
        btnEliminar.Enabled = Not bActivo
        btn_Cartas.Enabled = Not bActivo

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Limpiar_Campos()
    End Sub

    Private Sub txtBuscar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged
        ' Re-runs the grid search on the nbColaborador column on every keystroke.
        Call Buscar_en_Datagrid(dgvCOL, txtBuscar.Text, "nbColaborador")
    End Sub

    ''' <summary>
    ''' A new collaborator is saved only after all checks pass. Sacar_Colaboradores then reloads the
    ''' grid so the new row appears and the panel resets.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        If Chequear_Datos_Entrada(False) = False Then
            Exit Sub
        End If

        ' Si EXISTE el colaborador -> Grabamos SUS datos
        Grabar_Colaborador("A")

        MsgBox("COLABORADOR DADO DE ALTA", MsgBoxStyle.Information, "")
        Sacar_Colaboradores()
    End Sub

    ' Escapamos el texto que se incluye en la consulta
    Private Function Texto_SQL(ByVal sTexto As String) As String
        ' Backslashes are doubled first and then single quotes, so the text cannot close the
        ' quoted SQL literal. For example, O'Neil becomes O''Neil.
        Return Replace(Replace(sTexto, "\", "\\"), "'", "''")
    End Function

    ''' <summary>
    ''' Builds a WHERE fragment from every filled field and reloads the grid with it. Each fragment
    ''' begins with " AND ", and all of them are ANDed together with the Historico filter.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuscar.Click

        ' Iniciamos la cadena del "WHERE"
        sql = ""

        ' An asterisk typed by the user is turned into the SQL wildcard % in the text box itself,
        ' so the user sees the pattern that was sent.
        txt_Nombre.Text = Replace(txt_Nombre.Text, "*", "%")
        txt_Apellido1.Text = Replace(txt_Apellido1.Text, "*", "%")
        txt_Apellido2.Text = Replace(txt_Apellido2.Text, "*", "%")

        ' Construimos la consulta según las condiciones elegidas
        If Trim(txt_Nombre.Text) <> "" Then
            ' If the text already contains %, it is used as an exact pattern: "Gar*" becomes
            ' "Gar%" and matches names that start with Gar. Otherwise the text is wrapped in %, so
            ' "Gar" matches it anywhere in the name.
            If InStr(txt_Nombre.Text, "%") > 0 Then
                sql = sql & " AND Nombre LIKE '" & Texto_SQL(txt_Nombre.Text) & "'"
            Else
                sql = sql & " AND Nombre LIKE '%" & Texto_SQL(txt_Nombre.Text) & "%'"
            End If
        End If
        If Trim(txt_Apellido1.Text) <> "" Then
            If InStr(txt_Apellido1.Text, "%") > 0 Then
                sql = sql & " AND Apellido1 LIKE '" & Texto_SQL(txt_Apellido1.Text) & "'"
            Else
                sql = sql & " AND Apellido1 LIKE '%" & Texto_SQL(txt_Apellido1.Text) & "%'"
            End If
        End If
        If Trim(txt_Apellido2.Text) <> "" Then
            If InStr(txt_Apellido2.Text, "%") > 0 Then
                sql = sql & " AND Apellido2 LIKE '" & Texto_SQL(txt_Apellido2.Text) & "'"
            Else
                sql = sql & " AND Apellido2 LIKE '%" & Texto_SQL(txt_Apellido2.Text) & "%'"
            End If
        End If
        ' The NIF and most fields below must match exactly, not by pattern.
        If Trim(txt_Nif.Text) <> "" Then
            sql = sql & " AND Nif = '" & Texto_SQL(txt_Nif.Text) & "'"
        End If
        If chk_Coordinador.Checked = True Then
            sql = sql & " AND Coordinador = 1"
        End If

        ' Tipo and idPago are numeric columns, so their indice is concatenated without quotes.
        If cb_Tipo.SelectedIndex <> -1 Then
            sql = sql & " AND Tipo = " & cb_Tipo.SelectedItem.indice.ToString
        End If
        If Trim(txt_CCC_BAN.Text) <> "" Then
            ' Offsets follow the stored layout "BBBB-OOOO-DD-CCCCCCCCCC": bank at 1–4, office at
            ' 6–9, check digits at 11–12, and account number at 14–23, skipping the dashes at 5,
            ' 10 and 13.
            sql = sql & " AND SUBSTRING(Cuenta, 1, 4) = '" & Texto_SQL(txt_CCC_BAN.Text) & "'"
        End If
        If Trim(txt_CCC_OFI.Text) <> "" Then
            sql = sql & " AND SUBSTRING(Cuenta, 6, 4) = '" & Texto_SQL(txt_CCC_OFI.Text) & "'"
        End If
        If Trim(txt_CCC_DC.Text) <> "" Then
            sql = sql & " AND SUBSTRING(Cuenta, 11, 2) = '" & Texto_SQL(txt_CCC_DC.Text) & "'"
        End If
        If Trim(txt_CCC_CTA.Text) <> "" Then
            sql = sql & " AND SUBSTRING(Cuenta, 14, 10) = '" & Texto_SQL(txt_CCC_CTA.Text) & "'"
        End If
        If Trim(txt_Fijo.Text) <> "" Then
            sql = sql & " AND Fijo = '" & Texto_SQL(Trim(txt_Fijo.Text)) & "'"
        End If
        If cb_idPago.SelectedIndex <> -1 Then
            sql = sql & " AND idPago = " & cb_idPago.SelectedItem.indice.ToString
        End If
        If chk_NoPagar.Checked = True Then
            sql = sql & " AND NoPagar = 1"
        End If

        ' The id field is editable again in new-entry mode, so a search by id is possible.
        If Trim(txt_idColaborador.Text) <> "" Then
            sql = sql & " AND idColaborador = '" & Texto_SQL(txt_idColaborador.Text) & "'"
        End If

        txt_Direccion.Text = Replace(txt_Direccion.Text, "*", "%")
        txt_Localidad.Text = Replace(txt_Localidad.Text, "*", "%")
        txt_CP.Text = Replace(txt_CP.Text, "*", "%")
        If Trim(txt_Direccion.Text) <> "" Then
            If InStr(txt_Direccion.Text, "%") > 0 Then
                sql = sql & " AND Direccion LIKE '" & Texto_SQL(txt_Direccion.Text) & "'"
            Else
                sql = sql & " AND Direccion LIKE '%" & Texto_SQL(txt_Direccion.Text) & "%'"
            End If
        End If
        If Trim(txt_Localidad.Text) <> "" Then
            If InStr(txt_Localidad.Text, "%") > 0 Then
                sql = sql & " AND Localidad LIKE '" & Texto_SQL(txt_Localidad.Text) & "'"
            Else
                sql = sql & " AND Localidad LIKE '%" & Texto_SQL(txt_Localidad.Text) & "%'"
            End If
        End If
        If Trim(txt_CP.Text) <> "" Then
            If InStr(txt_CP.Text, "%") > 0 Then
                sql = sql & " AND CP LIKE '" & Texto_SQL(txt_CP.Text) & "'"
            Else
                sql = sql & " AND CP LIKE '%" & Texto_SQL(txt_CP.Text) & "%'"
            End If
        End If
        ' The province is filtered by its name, which is the same text Grabar_Colaborador stores
        ' in Provincia.
        If cb_Provincia.SelectedIndex <> -1 Then
            sql = sql & " AND Provincia = '" & Texto_SQL(cb_Provincia.SelectedItem.nombre.ToString) & "'"
        End If

        If Trim(txt_Observaciones.Text) <> "" Then
            sql = sql & " AND Observaciones = '" & Texto_SQL(txt_Observaciones.Text) & "'"
        End If

        If Trim(txt_email.Text) <> "" Then
            sql = sql & " AND email = '" & Texto_SQL(txt_email.Text) & "'"
        End If
        If Trim(txt_Telefono3.Text) <> "" Then
            sql = sql & " AND Telefono3 = '" & Texto_SQL(txt_Telefono3.Text) & "'"
        End If
        If Trim(txt_Telefono2.Text) <> "" Then
            sql = sql & " AND Telefono2 = '" & Texto_SQL(txt_Telefono2.Text) & "'"
        End If
        If Trim(txt_Telefono1.Text) <> "" Then
            sql = sql & " AND Telefono1 = '" & Texto_SQL(txt_Telefono1.Text) & "'"
        End If
        If Trim(txt_Movil.Text) <> "" Then
            sql = sql & " AND Movil = '" & Texto_SQL(txt_Movil.Text) & "'"
        End If

        ' Cargamos el menu del filtro de Historico (CON servicios, SIN servicios o TODOS)
        Select Case cbCriterio.SelectedItem.indice
            ' The search respects the criterion combo in the same way Sacar_Colaboradores does;
            ' criterion 3 adds no condition.
            Case 1
                sql = sql & " AND Historico = 0"
            Case 2
                sql = sql & " AND Historico = 1"
            Case 3
                ' Colaboradores con y sin Servivios
        End Select

        ' Unlike Sacar_Colaboradores, this reload does not rebuild cb_idPago and does not clear
        ' the edit fields, so the search values stay visible.
        Call Cargar_Colaboradores_Datagrid(dgvCOL, sql)

        ' La fila seleccionada ya no es válida tras recargar el Datagrid
        txt_idColaborador.ReadOnly = False
        ' iRowItem may point at a different row after the reload, so the panel returns to
        ' new-entry mode. Cartas stays enabled so letters can be sent for the filtered list.
        Activar_Desactivar_Botones(True)
        btn_Cartas.Enabled = True

    End Sub

    ''' <summary>
    ''' Uses the same validation as an add. Grabar_Colaborador("M") reads the id from
    ''' txt_idColaborador, which a grid click filled and locked.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click

        If Chequear_Datos_Entrada(False) = False Then
            Exit Sub
        End If

        ' Modificamos DATOS
        Grabar_Colaborador("M")

        MsgBox("COLABORADOR MODIFICADO", MsgBoxStyle.Information, "")
        Sacar_Colaboradores()

    End Sub

    ''' <summary>
    ''' Soft delete: the row is kept in the table with Historico = 1, and it is only hidden in the
    ''' grid.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click

        SiNo = MsgBox("SE A ELIMINAR EL COLOBORADOR" & vbCr & vbCr & _
                   "¿ DESEAS ELIMINARLO ?", _
                   MsgBoxStyle.DefaultButton2 +
                   MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")

        If SiNo = MsgBoxResult.No Then
            Exit Sub
        End If

        ' A DataGridView row that holds the current cell cannot be hidden, so the current cell is
        ' released before Visible is set to False.
        dgvCOL.CurrentCell = Nothing

        ' Cargamos consulta
        sql = "UPDATE Agencia_Colaboradores"
        sql = sql & " SET Historico = 1"
        sql = sql & " WHERE idColaborador = " & Trim(dgvCOL.Item("idColaborador", iRowItem).Value)
        ' The id is read from the grid row at iRowItem, the last row clicked, and not from the
        ' edit box.
        bdMySQLWriter.Execute(sql)

        ' ELIMINAMOS el la fila del Datagrid
        dgvCOL.Rows(iRowItem).Visible = False

        ' Limpiamos campos y activamos botones
        Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' With "A", the query looks for id 0 and expects no match, so a new record is added. With "M",
    ''' the id is taken from txt_idColaborador and a missing row is reported and aborts the save.
    ''' Both paths fill the same recordset fields and write them with a single Update.
    ''' </summary>
    Public Sub Grabar_Colaborador(ByVal sOpcion As String)

        Dim idColaborador As Integer = 0
        Dim Usuario As String

        ' Si es MODIFICAR, cargamos la clave
        Select Case sOpcion
            ' Id 0 is used as the lookup key for an add, so the query is expected to return EOF
            ' and AddNew follows.
            Case "A"
                idColaborador = 0
            Case "M"
                idColaborador = Trim(txt_idColaborador.Text)
        End Select

        ' Comprobar si existe el COLABORADOR (en creaciones de nuevos COLABORADOROS)
        sql = "SELECT * FROM Agencia_Colaboradores"
        sql = sql & " WHERE idColaborador = " & Trim(idColaborador)
        Dim CargaColaboradores As Recordset = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking keeps the recordset updatable, so the field
        ' assignments below are written back by Update.
        CargaColaboradores.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' Comprobar si existe el cliente (en los ALTAs de Clientes)
        If CargaColaboradores.EOF Then
            ' New records start with Historico = 0, so they appear under the "with services"
            ' criterion.
            Select Case sOpcion
                Case "A"
                    CargaColaboradores.AddNew()
                    ' Damos de ALTA el COLABORADOR
                    CargaColaboradores.Fields("Historico").Value = 0
                Case "M"
                    MsgBox("ERROR. No encuentra el Colaborador con ID " & Trim(idColaborador), MsgBoxStyle.Exclamation, "")
                    CargaColaboradores.Close()
                    Exit Sub
            End Select
        End If

        CargaColaboradores.Fields("Nombre").Value = txt_Nombre.Text
        CargaColaboradores.Fields("Apellido1").Value = txt_Apellido1.Text
        CargaColaboradores.Fields("Apellido2").Value = txt_Apellido2.Text
        CargaColaboradores.Fields("NIF").Value = txt_Nif.Text

        ' Account, IBAN and BIC are written only when a bank code is present. Clearing these
        ' fields therefore leaves the stored values unchanged, and the same holds for the other
        ' fields guarded by Trim(...) <> "".
        If Trim(txt_CCC_BAN.Text) <> "" Then
            CargaColaboradores.Fields("Cuenta").Value = txt_CCC_BAN.Text & "-" & txt_CCC_OFI.Text & "-" & txt_CCC_DC.Text & "-" & txt_CCC_CTA.Text
            CargaColaboradores.Fields("IBAN").Value = txt_IBAN.Text
            CargaColaboradores.Fields("BIC_SWIFT").Value = txt_BIC.Text
        End If

        If Trim(txt_Direccion.Text) <> "" Then
            CargaColaboradores.Fields("Direccion").Value = txt_Direccion.Text
        End If

        If Trim(txt_Localidad.Text) <> "" Then
            CargaColaboradores.Fields("Localidad").Value = txt_Localidad.Text
        End If
        If Trim(txt_CP.Text) <> "" Then
            CargaColaboradores.Fields("CP").Value = txt_CP.Text
        End If
        ' Both the province name and its id are stored. The name is used for display and search,
        ' and idProvincia comes from the combo's indice.
        If cb_Provincia.SelectedIndex >= 0 Then
            CargaColaboradores.Fields("Provincia").Value = cb_Provincia.SelectedItem.nombre
            CargaColaboradores.Fields("idProvincia").Value = cb_Provincia.SelectedItem.indice
        End If
        CargaColaboradores.Fields("Telefono1").Value = txt_Telefono1.Text
        CargaColaboradores.Fields("Telefono2").Value = txt_Telefono2.Text
        CargaColaboradores.Fields("Telefono3").Value = txt_Telefono3.Text
        CargaColaboradores.Fields("Movil").Value = txt_Movil.Text
        If Trim(txt_email.Text) <> "" Then
            CargaColaboradores.Fields("email").Value = txt_email.Text
        End If
        If Trim(txt_Observaciones.Text) <> "" Then
            CargaColaboradores.Fields("Observaciones").Value = txt_Observaciones.Text
        End If

        ' Check boxes are stored as 0 or 1 (Convert.ToInt16 of False or True).
        CargaColaboradores.Fields("Coordinador").Value = Convert.ToInt16(chk_Coordinador.Checked)
        CargaColaboradores.Fields("Firma").Value = Convert.ToInt16(chk_Firma.Checked)

        If cb_Tipo.SelectedIndex >= 0 Then
            CargaColaboradores.Fields("Tipo").Value = cb_Tipo.SelectedItem.indice
        End If
        If cb_idPago.SelectedIndex >= 0 Then
            CargaColaboradores.Fields("idPago").Value = cb_idPago.SelectedItem.indice
        End If
        CargaColaboradores.Fields("NoPagar").Value = Convert.ToInt16(chk_NoPagar.Checked)
        If Trim(txt_Fijo.Text) <> "" Then
            CargaColaboradores.Fields("Fijo").Value = txt_Fijo.Text
        End If

        ' Audit stamp: today's date (sFechaHoy), time as HHMM, user id and machine name, joined
        ' with "-" and cut to 50 characters by Mid.
        Usuario = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & _
                      Trim(Nid_Usuario) & "-" & _
                      Trim(Maquina), 1, 50)

        ' Codumentamos la modificación del regsitro
        Select Case sOpcion
            Case "A"
                CargaColaboradores.Fields("usrAlta").Value = Usuario
            Case "M"
                ' Change logging runs before Update, so the grid row at iRowItem still holds the
                ' values loaded before editing while the recordset holds the new ones.
                CargaColaboradores.Fields("usrModif").Value = Usuario
                ' Registramos los cambios CHANGES realizados para HISTORICO
                Call Registrar_Cambios(dgvCOL, CargaColaboradores, iRowItem, "Agencia_Colaboradores", "idColaborador=" & idColaborador.ToString)
        End Select

        ' Grabamos los datos del CLIENTE
        CargaColaboradores.Update()
        ' The recordset is closed on both the success path and the "M not found" path.
        CargaColaboradores.Close()

    End Sub

    ''' <summary>
    ''' Returns True only if all checks pass, and shows a message and focuses the failing field on
    ''' the first failure. With bSoloBanco = True (used for the IBAN calculation), the personal-data
    ''' and NIF checks are skipped and a bank account becomes mandatory.
    ''' </summary>
    Public Function Chequear_Datos_Entrada(ByVal bSoloBanco As Boolean) As Boolean
        Dim sLetra As String
        Dim sLetraCalculada As String
        Dim sLetraNIF As String

        Dim sBancoControl As String
        Dim sCuentaControl As String

        ' Inicializamos la salida
        Chequear_Datos_Entrada = False

        ' Controlamos los datos vacios
        If bSoloBanco = False Then
            ' Required fields are checked in this order: name, first surname, type, mobile, town.
            If Trim(txt_Nombre.Text) = "" Then
                MsgBox("DEBES DE INTRODUCIR EL NOMBRE DEL COLABORADOR", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            If Trim(txt_Apellido1.Text) = "" Then
                MsgBox("DEBES DE INTRODUCIR EL PRIMER APELLIDO DEL COLABORADOR", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            If cb_Tipo.SelectedIndex < 0 Then
                MsgBox("DEBES ELEGIR EL TIPO DE COLABORADOR", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            If Trim(txt_Movil.Text) = "" Then
                MsgBox("DEBES DE INTRODUCIR EL NÚMERO DE TELÉFONO MÓVIL DEL COLABORADOR", MsgBoxStyle.Exclamation, "")
                txt_Movil.Focus()
                Exit Function
            End If

            If Trim(txt_Localidad.Text) = "" Then
                MsgBox("DEBES DE INTRODUCIR LA LOCALIDAD DEL COLABORADOR", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            If cb_Provincia.SelectedIndex >= 0 Then
                ' Controlamos que TODOS los CLIENTES tengan C.P.
                If Trim(txt_CP.Text) <> "" Then
                    ' The first two digits of a Spanish postal code identify the province. For
                    ' example, CP 28001 passes only when the selected province's indice is 28. The
                    ' check runs only when both a province and a CP are given.
                    If CInt(Mid(txt_CP.Text, 1, 2)) <> cb_Provincia.SelectedItem.indice Then
                        MsgBox("EL CÓDIGO POSTAL NO ES DE LA PROVINCIA ELEGIDA", MsgBoxStyle.Exclamation, "")
                        txt_CP.Focus()
                        Exit Function
                    End If
                End If
            End If
        End If

        ' When all four account parts are empty, the account is optional for a normal save and
        ' required only with bSoloBanco. If any part is filled, all parts must have the right
        ' length, be numeric and have valid check digits.
        If Trim(txt_CCC_BAN.Text) = "" And Trim(txt_CCC_OFI.Text) = "" And Trim(txt_CCC_DC.Text) = "" And Trim(txt_CCC_CTA.Text) = "" Then
            If bSoloBanco = True Then
                MsgBox("DEBE DE INTRUDUCIR EL CÓDIGO DE CUENTA COMPLETA", MsgBoxStyle.Critical, "")
                txt_CCC_BAN.Focus()
                Exit Function
            End If
        Else
            ' Control de tamaño de campos
            If Len(txt_CCC_BAN.Text) <> 4 Then
                MsgBox("EL BANCO DE LA CTA. DEBE TENER 4 DÍGITOS", MsgBoxStyle.Critical, "")
                txt_CCC_BAN.Focus()
                Exit Function
            End If
            If Len(txt_CCC_OFI.Text) <> 4 Then
                MsgBox("LA OFICINA DE LA CTA. DEBE TENER 4 DÍGITOS", MsgBoxStyle.Critical, "")
                txt_CCC_OFI.Focus()
                Exit Function
            End If
            If Len(txt_CCC_DC.Text) <> 2 Then
                MsgBox("LOS DÍGITOS DE CONTROL DE LA CTA. DEBE TENER 2 DÍGITOS", MsgBoxStyle.Critical, "")
                txt_CCC_DC.Focus()
                Exit Function
            End If
            If Len(txt_CCC_CTA.Text) <> 10 Then
                MsgBox("EL NÚMERO DE LA CTA. DEBE TENER 10 DÍGITOS", MsgBoxStyle.Critical, "")
                txt_CCC_CTA.Focus()
                Exit Function
            End If

            ' Controlamos la NO existencias de letras en los números de cuenta
            Dim i As Integer
            ' Each position is tested against the digit string. Mid returns "" beyond the text,
            ' and InStr of "" returns 1, but the length checks above have already fixed the exact
            ' sizes.
            For i = 1 To 4
                If InStr("0123456789", Mid(txt_CCC_BAN.Text, i, 1)) = 0 Then
                    MsgBox("EL BANCO DE LA CTA. DEBE SER UN VALOR NUMÉRICO", MsgBoxStyle.Critical, "")
                    txt_CCC_BAN.Focus()
                    Exit Function
                End If
            Next i
            For i = 1 To 4
                If InStr("0123456789", Mid(txt_CCC_OFI.Text, i, 1)) = 0 Then
                    MsgBox("LA OFICINA DE LA CTA. DEBE SER UN VALOR NUMÉRICO", MsgBoxStyle.Critical, "")
                    txt_CCC_OFI.Focus()
                    Exit Function
                End If
            Next i
            ' A check-digit value of "**" skips only this numeric test; it still goes through the
            ' check-digit comparison below.
            If txt_CCC_DC.Text <> "**" Then
                For i = 1 To 2
                    If InStr("0123456789", Mid(txt_CCC_DC.Text, i, 1)) = 0 Then
                        MsgBox("LOS DÍGITOS DE CONTROL DE LA CTA. DEBE SER UN VALOR NUMÉRICO", MsgBoxStyle.Critical, "")
                        txt_CCC_DC.Focus()
                        Exit Function
                    End If
                Next i
            End If
            For i = 1 To 10
                If InStr("0123456789", Mid(txt_CCC_CTA.Text, i, 1)) = 0 Then
                    MsgBox("EL NÚMERO DE LA CTA. DEBE SER UN VALOR NUMÉRICO", MsgBoxStyle.Critical, "")
                    txt_CCC_CTA.Focus()
                    Exit Function
                End If
            Next i


            ' Comprobamos que el Nº de Cuenta es correcto (calculando los dígistos de control
            sBancoControl = Validar_CCC("00" & txt_CCC_BAN.Text & txt_CCC_OFI.Text)
            ' The first check digit is computed over "00" + bank + office (10 digits) and the
            ' second over the 10-digit account number. Each must equal the corresponding character
            ' of txt_CCC_DC.
            sCuentaControl = Validar_CCC(txt_CCC_CTA.Text)
            If sBancoControl <> Mid(txt_CCC_DC.Text, 1, 1) Or sCuentaControl <> Mid(txt_CCC_DC.Text, 2, 1) Then
                MsgBox("NÚMERO DE CUENTA DEL COLABORADOR INCORRECTA", MsgBoxStyle.Critical, "")
                txt_CCC_BAN.Focus()
                Exit Function
            End If
        End If

        ' Comprobamos el NIF del Colaborador (si no controlamos Colabradores de Países NO permitidos)
        If bSoloBanco = False Then
            ' The NIF is optional; it is validated only when entered.
            If Trim(txt_Nif.Text) <> "" Then
                Dim i As Integer
                For i = 1 To Len(txt_Nif.Text)
                    ' Only digits and the letters of the check-letter table are allowed, so
                    ' spaces, dashes and other letters are rejected.
                    If InStr("0123456789TRWAGMYFPDXBNJZSQVHLCKEI", Mid(txt_Nif.Text, i, 1)) = 0 Then
                        MsgBox("NIF DEL COLABORADOR INCORRECTO" & vbCr & vbCr & _
                               "NO INTRODUCIR ESPACIOS, GUIONES, ETC.", MsgBoxStyle.Critical, Chr(34))
                        txt_Nif.Focus()
                        Exit Function
                    End If
                Next i

                ' Everything except the last character must be numeric, and the last character
                ' must be the computed check letter.
                sLetra = Mid(Trim(txt_Nif.Text), 1, Len(Trim(txt_Nif.Text)) - 1)
                sLetraNIF = Mid(Trim(txt_Nif.Text), Len(Trim(txt_Nif.Text)), 1)
                If Not IsNumeric(sLetra) Then
                    MsgBox("NIF DEL COLABORADOR INCORRECTO", MsgBoxStyle.Critical, "")
                    txt_Nif.Focus()
                    Exit Function
                End If

                sLetraCalculada = Encontrar_Letra_Nif(Trim(txt_Nif.Text))
                If sLetraCalculada <> sLetraNIF Then
                    MsgBox("NIF DEL COLABORADOR INCORRECTO", MsgBoxStyle.Critical, "")
                    txt_Nif.Focus()
                    Exit Function
                End If
            End If
        End If

        ' Dato correcto
        Chequear_Datos_Entrada = True

    End Function

    ''' <summary>
    ''' Takes the numeric value of the leading digits, divides by 23, and returns the letter at
    ''' position remainder + 1 of the table.
    ''' </summary>
    Public Function Encontrar_Letra_Nif(ByVal Num As String) As String
        Dim Division, Resto As Double
        Dim Num_Valor As Double

        ' Val reads the leading digits and stops at the trailing letter, so the full NIF can be
        ' passed. For example, "12345678Z" gives 12345678.
        Num_Valor = Val(Num)
        Division = Num_Valor / 23
        ' Remainder by subtraction: 12345678 − 536768 × 23 = 14. Position 15 of the table is Z, so
        ' "12345678Z" is accepted.
        Resto = Num_Valor - Int(Division) * 23
        Encontrar_Letra_Nif = Mid("TRWAGMYFPDXBNJZSQVHLCKEI", Resto + 1, 1)

    End Function

    Private Sub btnMaxi_Click(sender As Object, e As EventArgs) Handles btnMaxi.Click
        ' Passing True maximises the grid's group box over the name group box.
        Call Maximizar_Minimizar_GroupBox(True, Me, GroupBoxDGV, GroupBoxNOM, dgvCOL)
    End Sub

    Private Sub btn_Comprobar_IBAN_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub libLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles libLink.LinkClicked

        ' Opens the LinkData stored on the clicked link (set in frmColaboradores_Load) through the
        ' shell, so the system's default handler for the address is used.
        System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(e.Link.LinkData.ToString()))

    End Sub


    ''' <summary>
    ''' Validates only the account (bSoloBanco = True), then fills the IBAN and BIC fields from it.
    ''' txt_Cuenta is already complete at this point because Formar_txt_Cuenta fills it whenever all
    ''' four parts have full length.
    ''' </summary>
    Private Sub btnCalcularIBAN_Click(sender As Object, e As EventArgs) Handles btnCalcularIBAN.Click

        If Chequear_Datos_Entrada(True) = False Then
            Exit Sub
        End If

        ' Evaluamos los datos para controlar ERRORES de calculo de IBAN
        txt_IBAN_papel.Text = calcular_IBAN(txt_Cuenta.Text, True)
        ' The compact IBAN is the printed form with its spaces removed. The "IBAN " prefix is
        ' added only to the printed copy.
        txt_IBAN.Text = Replace(txt_IBAN_papel.Text, " ", "")
        txt_IBAN_papel.Text = "IBAN " & txt_IBAN_papel.Text
        ' The BIC is derived from the first four characters of txt_Cuenta, which are the bank
        ' code.
        txt_BIC.Text = calcular_BIC(Mid(txt_Cuenta.Text, 1, 4))

    End Sub

    ''' <summary>
    ''' Each of the four account boxes rebuilds txt_Cuenta whenever its text changes.
    ''' </summary>
    Private Sub txt_CCC_BAN_TextChanged(sender As Object, e As EventArgs) Handles txt_CCC_BAN.TextChanged
        Call Formar_txt_Cuenta()
    End Sub

    Private Sub txt_CCC_OFI_TextChanged(sender As Object, e As EventArgs) Handles txt_CCC_OFI.TextChanged
        Call Formar_txt_Cuenta()
    End Sub

    Private Sub txt_CCC_DC_TextChanged(sender As Object, e As EventArgs) Handles txt_CCC_DC.TextChanged
        Call Formar_txt_Cuenta()
    End Sub

    Private Sub txt_CCC_CTA_TextChanged(sender As Object, e As EventArgs) Handles txt_CCC_CTA.TextChanged
        Call Formar_txt_Cuenta()
    End Sub

    Public Sub Formar_txt_Cuenta()

        ' Only 4+4+2+10 characters produce the combined "BBBB-OOOO-DD-CCCCCCCCCC" text. Any
        ' shorter or longer part empties txt_Cuenta.
        If Len(txt_CCC_BAN.Text) = 4 And Len(txt_CCC_OFI.Text) = 4 And Len(txt_CCC_DC.Text) = 2 And Len(txt_CCC_CTA.Text) = 10 Then
            txt_Cuenta.Text = txt_CCC_BAN.Text & "-" & txt_CCC_OFI.Text & "-" & txt_CCC_DC.Text & "-" & txt_CCC_CTA.Text
        Else
            txt_Cuenta.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Opens the letters dialog modally. The shared iProcedenciaCARTAS tells frmCartas which set of
    ''' collaborators to use.
    ''' </summary>
    Private Sub btn_Cartas_Click(sender As Object, e As EventArgs) Handles btn_Cartas.Click
        Dim otra As Form
        Dim BoxResult As MsgBoxResult

        ' No selected row means "send to all". This asks for confirmation and passes the whole
        ' grid through the shared dgvTmp; answering No does nothing.
        If dgvCOL.SelectedRows.Count = 0 Then     ' No tengo ningCliente seleccionado
            BoxResult = MsgBox("¿Quieres enviar carta a TODOS los Colaboradores?", MsgBoxStyle.YesNo, "Atención")

            If BoxResult = MsgBoxResult.Yes Then
                iProcedenciaCARTAS = 3
                dgvTmp = dgvCOL
                otra = New frmCartas
                otra.ShowDialog()
                otra = Nothing
            End If
        Else
            ' With a row selected, the dialog is opened with origin 1 and dgvTmp is not set here.
            iProcedenciaCARTAS = 1          ' Con servicio (Si es 3 es SIN SERVICIO) (Si es 2 es UN servicio)
            otra = New frmCartas
            otra.ShowDialog()
            otra = Nothing
        End If

    End Sub
End Class

Public Class frmArbitros_MNTO
    ''' <summary>
    ''' Places the province combo exactly over the province textbox, so cb_Pais_SelectedIndexChanged
    ''' can show one or the other by toggling Visible without moving either. It then fills the
    ''' country combo, and fills the division combo for the sport in CodigoDeporte.
    ''' </summary>
    Private Sub frmArbitros_MNTO_Load(sender As Object, e As EventArgs) Handles Me.Load
        cb_Provincia.Left = txt_Provincia.Left
        cb_Provincia.Width = txt_Provincia.Width

        Cargar_Paises_Combo(cb_Pais)
        Cargar_Conceptos_Deportes_Combo(cb_Division, 5, "0," & Trim(CodigoDeporte), "idConcepto", "", "-1")

    End Sub
    ''' <summary>
    ''' Reloads the grid for whatever sport CodigoDeporte holds at the moment of the call, with an
    ''' empty extra filter, so every referee of that sport is listed.
    ''' </summary>
    Public Sub Cambiar_de_Deporte()
        Cargar_Arbitros_Datagrid(dgvMnto, CodigoDeporte, "")
    End Sub


    ''' <summary>
    ''' Passes True to Maximizar_Minimizar_GroupBox. dgvMnto_CellClick passes False with the same
    ''' controls, which switches back to the layout where the edit fields are visible.
    ''' </summary>
    Private Sub btnMaxi_Click(sender As Object, e As EventArgs) Handles btnMaxi.Click
        Maximizar_Minimizar_GroupBox(True, Me, GroupBoxDGV, GroupBoxNOM, dgvMnto)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the referee whose id is in txt_idArbitro. If the DELETE
    ''' throws, it shows the SQL and the error and returns, so no history is recorded and the form
    ''' is not refreshed. The history entry is written only after the row is gone.
    ''' </summary>
    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        SiNo = MsgBox("SE VA A ELIMINAR EL ÁRBITRO" & vbCr & vbCr & "¿ ESTÁS SEGURO ?", MsgBoxStyle.Question + vbYesNo, "")
        ' The dialog uses vbYesNo, so only Yes or No can come back, and anything other than No
        ' counts as confirmation.
        If SiNo <> vbNo Then
            Dim sSql As String = "DELETE FROM Arbitros"
            sSql = sSql & " WHERE idArbitro = ?"

            Try
                ' ODBC binds "?" markers by position, so the name given to AddWithValue does not
                ' matter; only the order in which parameters are added does.
                Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
                cmd.Parameters.AddWithValue("idArbitro", txt_idArbitro.Text)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
            ''---------------------------------------------------------------------------------------------------------------------
            '''Grabamos el Historico del Cambios
            Registrar_Cambios_Bajas("Arbitros", "idArbitro=" & txt_idArbitro.Text)
            ''---------------------------------------------------------------------------------------------------------------------
            MsgBox("ÁRBITRO ELIMINADO", vbInformation, "")
            ' Clears the fields, resets the selected row to none and reloads the unfiltered grid,
            ' so the deleted referee disappears from view.
            Refrescar_Formulario("B", "ÁRBITRO")
        End If
    End Sub

    ''' <summary>
    ''' Validates with "M" so the duplicate-name check ignores this referee's own id, then saves and
    ''' refreshes. Nothing is written if any check fails.
    ''' </summary>
    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        If Chequear_Campos("M") = True Then
            Grabar_Arbitro("M")
            Refrescar_Formulario("M", "ÁRBITRO")
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter from every non-blank search field and reloads the grid with it. Each clause
    ''' begins with " AND", so any mix of fields can be chained, and an all-blank form gives an
    ''' empty filter, the same as Cambiar_de_Deporte.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click

        ' Turns the user's "*" wildcard into SQL "%" in the boxes themselves, so the converted
        ' text stays visible. For example, "Gar*" becomes "Gar%", which the checks below turn into
        ' nbArbitro LIKE 'Gar%'. Text without "%" is matched exactly with "=".
        txt_nbArbitro.Text = Replace(txt_nbArbitro.Text, "*", "%")
        txt_ncArbitro.Text = Replace(txt_ncArbitro.Text, "*", "%")
        txt_Localidad.Text = Replace(txt_Localidad.Text, "*", "%")
        txt_Provincia.Text = Replace(txt_Provincia.Text, "*", "%")
        txt_Colegio.Text = Replace(txt_Colegio.Text, "*", "%")
        txt_Observaciones.Text = Replace(txt_Observaciones.Text, "*", "%")


        Dim sWhere As String = ""
        ' The id fields, Pais, FechaNac, Profesion, InternacionalNro and Division always use exact
        ' equality; wildcards are honoured only for the fields converted above.
        If Trim(txt_idArbitro.Text) <> "" Then
            sWhere = sWhere & " AND idArbitro = '" & FormatMysqlText(Trim(txt_idArbitro.Text)) & "'"
        End If
        If Trim(txt_idArbitroElvitra.Text) <> "" Then
            sWhere = sWhere & " AND idArbitroElvitra = '" & FormatMysqlText(Trim(txt_idArbitroElvitra.Text)) & "'"
        End If
        If Trim(txt_nbArbitro.Text) <> "" Then
            If InStr(txt_nbArbitro.Text, "%") > 0 Then
                sWhere = sWhere & " AND nbArbitro LIKE '" & FormatMysqlText(txt_nbArbitro.Text) & "'"
            Else
                sWhere = sWhere & " AND nbArbitro = '" & FormatMysqlText(txt_nbArbitro.Text) & "'"
            End If
        End If
        If Trim(txt_ncArbitro.Text) <> "" Then
            If InStr(txt_ncArbitro.Text, "%") > 0 Then
                sWhere = sWhere & " AND ncArbitro LIKE '" & FormatMysqlText(txt_ncArbitro.Text) & "'"
            Else
                sWhere = sWhere & " AND ncArbitro = '" & FormatMysqlText(txt_ncArbitro.Text) & "'"
            End If
        End If

        ' txt_Pais is not typed by the user; cb_Pais_SelectedIndexChanged fills it with the
        ' selected item's indice, so this filters on the country code.
        If Trim(txt_Pais.Text) <> "" Then
            sWhere = sWhere & " AND Pais = '" & FormatMysqlText(txt_Pais.Text) & "'"
        End If

        If Trim(txt_Localidad.Text) <> "" Then
            If InStr(txt_Localidad.Text, "%") > 0 Then
                sWhere = sWhere & " AND Localidad LIKE '" & FormatMysqlText(txt_Localidad.Text) & "'"
            Else
                sWhere = sWhere & " AND Localidad =  '" & FormatMysqlText(txt_Localidad.Text) & "'"
            End If
        End If
        If Trim(txt_Provincia.Text) <> "" Then
            If InStr(txt_Provincia.Text, "%") > 0 Then
                sWhere = sWhere & " AND Provincia LIKE '" & FormatMysqlText(txt_Provincia.Text) & "'"
            Else
                sWhere = sWhere & " AND Provincia = '" & FormatMysqlText(txt_Provincia.Text) & "'"
            End If
        End If

        ' The date is typed as day-month-year and converted with Formatear_Fechas to
        ' year-month-day form before the comparison, the same conversion Grabar_Arbitro uses when
        ' saving.
        If Trim(txt_FechaNac.Text) <> "" Then
            sWhere = sWhere & " AND FechaNac = '" & FormatMysqlText(Formatear_Fechas(txt_FechaNac.Text, "D-M-A", "AMD")) & "'"
        End If
        If Trim(txt_Profesion.Text) <> "" Then
            sWhere = sWhere & " AND Profesion = '" & FormatMysqlText(txt_Profesion.Text) & "'"
        End If


        If Trim(txt_InternacionalNro.Text) <> "" Then
            sWhere = sWhere & " AND InternacionalNro = '" & FormatMysqlText(txt_InternacionalNro.Text) & "'"
        End If

        If Trim(txt_Division.Text) <> "" Then
            sWhere = sWhere & " AND Division = '" & FormatMysqlText(txt_Division.Text) & "'"
        End If

        ' A checked box restricts the results to idTipoArbitro = 1; an unchecked box adds no
        ' condition, so the results are not limited to 0.
        If chk_idTipoArbitro.Checked = True Then
            sWhere = sWhere & " AND idTipoArbitro = 1"
        End If

        If Trim(txt_Colegio.Text) <> "" Then
            If InStr(txt_Colegio.Text, "%") > 0 Then
                sWhere = sWhere & " AND Colegio LIKE '" & FormatMysqlText(txt_Colegio.Text) & "'"
            Else
                sWhere = sWhere & " AND Colegio = '" & FormatMysqlText(txt_Colegio.Text) & "'"
            End If
        End If

        If Trim(txt_Observaciones.Text) <> "" Then
            If InStr(txt_Observaciones.Text, "%") > 0 Then
                sWhere = sWhere & " AND Observaciones LIKE '" & FormatMysqlText(txt_Observaciones.Text) & "'"
            Else
                sWhere = sWhere & " AND Observaciones = '" & FormatMysqlText(txt_Observaciones.Text) & "'"
            End If
        End If

        Cargar_Arbitros_Datagrid(dgvMnto, CodigoDeporte, sWhere)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Validates with "A" so any existing referee with the same name blocks the insert, then saves
    ''' and refreshes.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If Chequear_Campos("A") = True Then
            Grabar_Arbitro("A")
            Refrescar_Formulario("A", "ÁRBITRO")
        End If
    End Sub
    ''' <summary>
    ''' Resets iRowItem to -1 (no row selected), shows a message for the movement code "A", "M" or
    ''' "B", then clears the form and reloads the full grid. Any other code skips the message but
    ''' still clears and reloads.
    ''' </summary>
    Public Sub Refrescar_Formulario(ByVal sMovimiento As String, ByVal sTitulo As String)

        iRowItem = -1
        Select Case sMovimiento
            Case "A"
                MsgBox(sTitulo & " DADO DE ALTA", vbInformation, "")
            Case "M"
                MsgBox(sTitulo & " MODIFICADO", vbInformation, "")
            Case "B"
                MsgBox(sTitulo & " ELIMINADO", vbInformation, "")
        End Select

        Limpiar_Campos()
        Cargar_Arbitros_Datagrid(dgvMnto, CodigoDeporte, "")
    End Sub

    ''' <summary>
    ''' Copies the clicked grid row into the edit fields and switches the buttons to modify/delete
    ''' mode. A RowIndex of -1 means the header row was clicked, so it exits before indexing Rows.
    ''' </summary>
    Private Sub dgvMnto_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMnto.CellClick
        iRowItem = e.RowIndex

        If iRowItem = -1 Then Exit Sub
        Maximizar_Minimizar_GroupBox(False, Me, GroupBoxDGV, GroupBoxNOM, dgvMnto)

        txt_nbArbitro.Text = dgvMnto.Rows(iRowItem).Cells("nbArbitro").Value
        txt_idArbitro.Text = dgvMnto.Rows(iRowItem).Cells("idArbitro").Value
        txt_ncArbitro.Text = dgvMnto.Rows(iRowItem).Cells("ncArbitro").Value
        txt_idArbitroElvitra.Text = dgvMnto.Rows(iRowItem).Cells("idArbitroElvitra").Value

        ' Starts at -1 so that a Pais value with no matching item leaves the combo empty. Changing
        ' SelectedIndex fires cb_Pais_SelectedIndexChanged, which updates txt_Pais and reloads the
        ' provinces for the matched country.
        cb_Pais.SelectedIndex = -1
        For j As Short = 0 To cb_Pais.Items.Count - 1
            ' Items are compared through their late-bound indice member against the stored country
            ' code, and the loop stops at the first match.
            If cb_Pais.Items(j).indice = dgvMnto.Rows(iRowItem).Cells("Pais").Value Then
                cb_Pais.SelectedIndex = j
                Exit For
            End If
        Next
        txt_Localidad.Text = dgvMnto.Rows(iRowItem).Cells("Localidad").Value
        ' Set after the country is chosen, because choosing the country reloads the province
        ' combo; the province name therefore goes into the textbox, which the province combo
        ' handler also writes to.
        txt_Provincia.Text = dgvMnto.Rows(iRowItem).Cells("Provincia").Value
        ' Converts the stored year-month-day date back to day-month-year for display, the reverse
        ' of the conversion used when searching and saving.
        txt_FechaNac.Text = Formatear_Fechas(dgvMnto.Rows(iRowItem).Cells("FechaNac").Value, "AMD", "D-M-A")

        txt_Profesion.Text = dgvMnto.Rows(iRowItem).Cells("Profesion").Value

        ' The stored value becomes a Boolean, with 0 giving False and any other number True.
        ' Setting Checked fires chk_idTipoArbitro_CheckedChanged, which enables or disables the
        ' international-count box to match.
        chk_idTipoArbitro.Checked = Convert.ToBoolean(dgvMnto.Rows(iRowItem).Cells("idTipoArbitro").Value)

        txt_InternacionalNro.Text = dgvMnto.Rows(iRowItem).Cells("InternacionalNro").Value

        ' Clears both the index and the visible text, so a Division value with no matching item
        ' leaves the combo blank. txt_Division is updated only when a match is selected, because
        ' its handler ignores an index of -1.
        cb_Division.SelectedIndex = -1
        cb_Division.Text = ""
        For j As Short = 0 To cb_Division.Items.Count - 1
            If cb_Division.Items(j).indice = dgvMnto.Rows(iRowItem).Cells("Division").Value Then
                cb_Division.SelectedIndex = j
                Exit For
            End If
        Next

        txt_Colegio.Text = dgvMnto.Rows(iRowItem).Cells("Colegio").Value

        ' False means modify mode: Aceptar is disabled and Modificar and Eliminar are enabled.
        Activar_Desactivar_Botones(False)


    End Sub

    Private Sub dgvCompe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMnto.CellContentClick

    End Sub

    ''' <summary>
    ''' Empties the form through the shared helper, then puts the buttons back into add mode.
    ''' </summary>
    Public Sub Limpiar_Campos()
        Limpiar_Campos_Formulario(Me)

        Activar_Desactivar_Botones(True)

    End Sub
    ''' <summary>
    ''' With True (add mode) only Aceptar is enabled; with False only Modificar and Eliminar are.
    ''' Whatever the mode, an admin-level user always gets Eliminar enabled.
    ''' </summary>
    Public Sub Activar_Desactivar_Botones(ByVal bActivo As Boolean)
        btnAceptar.Enabled = bActivo
        btnModificar.Enabled = Not bActivo
        btnEliminar.Enabled = Not bActivo

        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_ADMIN
                btnEliminar.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Clears txt_Pais first, so clearing the combo also clears the country filter. When a country
    ''' is chosen, it stores that country's code and loads its provinces. The province combo is
    ''' shown only if that country has provinces; otherwise free text is typed into txt_Provincia.
    ''' </summary>
    Private Sub cb_Pais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Pais.SelectedIndexChanged
        txt_Pais.Text = ""
        If cb_Pais.SelectedIndex >= 0 Then
            txt_Pais.Text = cb_Pais.SelectedItem.indice

            Cargar_Tablas_Combo(cb_Provincia, "Provincias", "Provincia", "idProvincia", "Provincia", -1, "Pais='" & txt_Pais.Text & "'", True)

            cb_Provincia.Visible = False
            txt_Provincia.Visible = True

            If cb_Provincia.Items.Count > 0 Then
                cb_Provincia.Visible = True
                txt_Provincia.Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' txt_Division holds the division code that the search filter and both the UPDATE and INSERT
    ''' statements read.
    ''' </summary>
    Private Sub cb_Division_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Division.SelectedIndexChanged
        If cb_Division.SelectedIndex >= 0 Then
            txt_Division.Text = cb_Division.SelectedItem.indice
        End If
    End Sub

    ''' <summary>
    ''' Stores the province's nombre rather than its id, so the Provincia column holds the province
    ''' name as text.
    ''' </summary>
    Private Sub cb_Provincia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Provincia.SelectedIndexChanged
        If cb_Provincia.SelectedIndex >= 0 Then
            txt_Provincia.Text = cb_Provincia.SelectedItem.nombre
        End If
    End Sub

    ''' <summary>
    ''' Returns False unless every check passes. Each failing check shows a message, focuses the
    ''' offending control and exits, and the first failure stops the rest. The checks run in order:
    ''' short name, full name, country, birth date and international count (both only when filled
    ''' in), division, Elvitra id, and finally the duplicate name.
    ''' </summary>
    Public Function Chequear_Campos(ByVal sMovimiento As String) As Boolean
        Chequear_Campos = False

        If Trim(txt_nbArbitro.Text) = "" Then
            MsgBox("DEBE DE INDICAR EL NOMBRE DEL ÁRBITRO", vbExclamation, "")
            txt_nbArbitro.Focus()
            Exit Function
        End If

        If Trim(txt_ncArbitro.Text) = "" Then
            MsgBox("DEBE DE INDICAR EL NOMBRE COMPLETO DEL ÁRBITRO", vbExclamation, "")
            txt_ncArbitro.Focus()
            Exit Function
        End If

        If cb_Pais.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR EL PAÍS DEL ÁRBITRO", vbExclamation, "")
            cb_Pais.Focus()
            Exit Function

        End If
        If Trim(txt_FechaNac.Text) <> "" Then
            If Fecha_Correcta(True, "FECHA DE NACIMIENTO", txt_FechaNac.Text, "DMA", 10, "-", True) = False Then
                txt_FechaNac.Focus()
                Exit Function
            End If
        End If

        If Trim(txt_InternacionalNro.Text) <> "" Then
            If IsNumeric(txt_InternacionalNro.Text) = False Then
                MsgBox("EL NÚMERO DE INTERNACIONALIDADES DEBE DE SER UN VALOR NUMÉRICO", vbExclamation, "")
                txt_InternacionalNro.Focus()
                Exit Function
            End If
        End If

        If cb_Division.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR DIVISIÓN DEL ÁRBITRO", vbExclamation, "")
            cb_Division.Focus()
            Exit Function

        End If

        ' This field is mandatory: IsNumeric("") is False, so a blank Elvitra id fails here.
        If IsNumeric(txt_idArbitroElvitra.Text) = False Then
            MsgBox("EL id Elvitra DEBE DE SER UN VALOR NUMÉRICO", vbExclamation, "")
            txt_idArbitroElvitra.Focus()
            Exit Function
        End If

        'Comprobamos que no existe uno exactamente igual.
        Dim sSql As String = "SELECT * FROM Arbitros"
        ' Looks for another referee with the same trimmed short name. With "A" any match blocks
        ' the save; with "M" the referee's own id is excluded. For example, editing id 7, still
        ' called "PEREZ", finds only other rows named "PEREZ".
        sSql = sSql & " WHERE nbArbitro = ?"

        Select Case sMovimiento
            Case "A"
            Case "M"
                sSql = sSql & " AND idArbitro <> ?"
        End Select

        Dim tbl_tmp As New DataTable
        Try
            Dim da_tmp As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da_tmp.SelectCommand.Parameters.AddWithValue("nbArbitro", Trim(txt_nbArbitro.Text))
            ' The id parameter is added after the name so that it binds to the second "?" in the
            ' query.
            If sMovimiento = "M" Then
                da_tmp.SelectCommand.Parameters.AddWithValue("idArbitro", Trim(txt_idArbitro.Text))
            End If
            da_tmp.Fill(tbl_tmp)
            da_tmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' Reports the id of the first clashing row and returns False.
        If tbl_tmp.Rows.Count > 0 Then
            MsgBox("YA EXISTE UN ÁRBITRO CON EL MISMO NOMBRE ID = " & Trim(tbl_tmp.Rows(0)("idArbitro")))
            tbl_tmp = Nothing
            Exit Function
        End If
        tbl_tmp = Nothing

        Chequear_Campos = True

    End Function

    ''' <summary>
    ''' Writes the form to Arbitros. With "A" it takes a new id from Sacar_Maximo_id_Tabla and
    ''' writes it into txt_idArbitro; with "M" it reuses the id shown in the form. It then reads the
    ''' row with that id, runs an UPDATE if the row exists and an INSERT if it does not, and
    ''' executes the result.
    ''' </summary>
    Public Function Grabar_Arbitro(ByVal sMovimiento As String) As Boolean
        Grabar_Arbitro = False

        Dim idArbitro As Integer

        Select Case sMovimiento
            Case "A"
                ''sacamos el ingraso siguiente
                idArbitro = Sacar_Maximo_id_Tabla("Arbitros", "idArbitro", "")
                txt_idArbitro.Text = idArbitro.ToString
            Case "M"
                ' Implicitly converts the textbox text to Integer, so it relies on the form
                ' holding an id loaded from the grid.
                idArbitro = txt_idArbitro.Text
            Case Else

        End Select

        Dim sSql As String = "SELECT * FROM Arbitros"
        sSql = sSql & " WHERE idArbitro = " & txt_idArbitro.Text

        Dim tbl_tmp As New DataTable
        Try
            Dim da_tmp As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da_tmp.Fill(tbl_tmp)
            da_tmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' For an UPDATE, optional text fields are added only when they are not blank, so blanking
        ' a field in the form keeps its stored value. Before the statement runs, Registrar_Cambios
        ' receives the old row from tbl_tmp together with the grid row iRowItem.
        If tbl_tmp.Rows.Count > 0 Then
            ''modificamos 
            sSql = "UPDATE Arbitros SET "
            sSql = sSql & "idArbitro=" & Trim(idArbitro.ToString)

            sSql = sSql & ",nbArbitro='" & FormatMysqlText(Trim(txt_nbArbitro.Text)) & "'"
            sSql = sSql & ",ncArbitro='" & FormatMysqlText(Trim(txt_ncArbitro.Text)) & "'"
            sSql = sSql & ",Pais='" & Trim(txt_Pais.Text) & "'"
            If Trim(txt_Localidad.Text) <> "" Then
                sSql = sSql & ",Localidad='" & FormatMysqlText(Trim(txt_Localidad.Text)) & "'"
            End If
            If Trim(txt_Provincia.Text) <> "" Then
                sSql = sSql & ",Provincia='" & FormatMysqlText(Trim(txt_Provincia.Text)) & "'"
            End If
            If Trim(txt_FechaNac.Text) <> "" Then
                sSql = sSql & ",FechaNac='" & Trim(Formatear_Fechas(txt_FechaNac.Text, "D-M-A", "AMD")) & "'"
            End If
            If Trim(txt_Profesion.Text) <> "" Then
                sSql = sSql & ",Profesion='" & FormatMysqlText(Trim(txt_Profesion.Text)) & "'"
            End If

            ' Convert.ToInt16 turns the checkbox state into 1 when checked and 0 when not.
            sSql = sSql & ",idTipoArbitro=" & Trim(Convert.ToInt16(chk_idTipoArbitro.Checked))

            If Trim(txt_InternacionalNro.Text) <> "" Then
                sSql = sSql & ",InternacionalNro=" & Trim(txt_InternacionalNro.Text)
            End If

            ' Written as a number without quotes; Chequear_Campos requires a division to be
            ' selected, so txt_Division has a value when the save comes from the Aceptar or
            ' Modificar buttons.
            sSql = sSql & ",Division=" & Trim(txt_Division.Text)
            If Trim(txt_Colegio.Text) <> "" Then
                sSql = sSql & ",Colegio='" & FormatMysqlText(Trim(txt_Colegio.Text)) & "'"
            End If

            If Trim(txt_Observaciones.Text) <> "" Then
                sSql = sSql & ",Observaciones='" & FormatMysqlText(Trim(txt_Observaciones.Text)) & "'"
            End If

            sSql = sSql & ",idDeporte=" & Trim(CodigoDeporte)

            If Trim(txt_idArbitroElvitra.Text) <> "" Then
                sSql = sSql & ",idArbitroElvitra=" & Trim(Trim(txt_idArbitroElvitra.Text))
            End If


            ' Audit stamp made of today's date, the time as HHMM, the user id and the machine
            ' name, joined by "-" and cut to 50 characters by Mid. For example, 9:05 gives "0905".
            Dim sUsrModif As String = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)
            sSql = sSql & ",usrModif='" & Trim(sUsrModif) & "'"

            ''---------------------------------------------------------------------------------------------------------------------
            ''Grabamos el Historico del Cambios
            Registrar_Cambios(dgvMnto, tbl_tmp.Rows(0), iRowItem, "Arbitros", "idArbitro=" & idArbitro.ToString)
            ''---------------------------------------------------------------------------------------------------------------------

            sSql = sSql & " WHERE idArbitro = " & txt_idArbitro.Text


        Else
            ''insertamos
            sSql = "INSERT INTO Arbitros ("

            ' The column list must keep the same order as the VALUES list that follows. Unlike the
            ' UPDATE, blank text fields are written as '' and blank numeric fields as 0.
            sSql = sSql & "idArbitro"
            sSql = sSql & ",nbArbitro"
            sSql = sSql & ",ncArbitro"
            sSql = sSql & ",Pais"
            sSql = sSql & ",Localidad"
            sSql = sSql & ",Provincia"
            sSql = sSql & ",FechaNac"
            sSql = sSql & ",Profesion"
            sSql = sSql & ",idTipoArbitro"
            sSql = sSql & ",InternacionalNro"
            sSql = sSql & ",Division"
            sSql = sSql & ",Colegio"
            sSql = sSql & ",Observaciones"
            sSql = sSql & ",idDeporte"
            sSql = sSql & ",idArbitroElvitra"
            sSql = sSql & ",usrAlta"
            sSql = sSql & ") VALUES ("

            sSql = sSql & Trim(idArbitro.ToString)

            sSql = sSql & ",'" & FormatMysqlText(Trim(txt_nbArbitro.Text)) & "'"
            sSql = sSql & ",'" & FormatMysqlText(Trim(txt_ncArbitro.Text)) & "'"
            sSql = sSql & ",'" & FormatMysqlText(Trim(txt_Pais.Text)) & "'"
            If Trim(txt_Localidad.Text) <> "" Then
                sSql = sSql & ",'" & FormatMysqlText(Trim(txt_Localidad.Text)) & "'"
            Else
                sSql = sSql & ",''"
            End If

            If Trim(txt_Provincia.Text) <> "" Then
                sSql = sSql & ",'" & FormatMysqlText(Trim(txt_Provincia.Text)) & "'"
            Else
                sSql = sSql & ",''"
            End If
            If Trim(txt_FechaNac.Text) <> "" Then
                sSql = sSql & ",'" & Formatear_Fechas(txt_FechaNac.Text, "D-M-A", "AMD") & "'"
            Else
                sSql = sSql & ",''"
            End If

            If Trim(txt_Profesion.Text) <> "" Then
                sSql = sSql & ",'" & FormatMysqlText(Trim(txt_Profesion.Text)) & "'"
            Else
                sSql = sSql & ",''"
            End If

            sSql = sSql & "," & Trim(Convert.ToInt16(chk_idTipoArbitro.Checked))

            If Trim(txt_InternacionalNro.Text) <> "" Then
                sSql = sSql & "," & Trim(txt_InternacionalNro.Text)
            Else
                sSql = sSql & ",0"
            End If

            sSql = sSql & "," & Trim(txt_Division.Text)

            If Trim(txt_Colegio.Text) <> "" Then
                sSql = sSql & ",'" & FormatMysqlText(Trim(txt_Colegio.Text)) & "'"
            Else
                sSql = sSql & ",''"
            End If


            If Trim(txt_Observaciones.Text) <> "" Then
                sSql = sSql & ",'" & FormatMysqlText(Trim(txt_Observaciones.Text)) & "'"
            Else
                sSql = sSql & ",''"
            End If


            sSql = sSql & "," & Trim(CodigoDeporte)

            If Trim(txt_idArbitroElvitra.Text) <> "" Then
                sSql = sSql & "," & Trim(txt_idArbitroElvitra.Text)
            Else
                sSql = sSql & ",0"
            End If


            ' Uses the same stamp format as usrModif, stored in usrAlta for new rows.
            Dim sUsrAlta As String = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

            sSql = sSql & ",'" & sUsrAlta & "'"

            sSql = sSql & ")"
        End If
        tbl_tmp = Nothing

        ' Runs whichever statement was built above. On error it shows the SQL and the exception,
        ' and exits the function.
        Try
            Dim cmd_insertentornos As New Odbc.OdbcCommand(sSql, odbcMysql)
            cmd_insertentornos.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' The international-count box can only be edited while the checkbox is ticked.
    ''' </summary>
    Private Sub chk_idTipoArbitro_CheckedChanged(sender As Object, e As EventArgs) Handles chk_idTipoArbitro.CheckedChanged
        txt_InternacionalNro.Enabled = chk_idTipoArbitro.Checked
    End Sub

    ''' <summary>
    ''' Filters the rows already shown in the grid on the nbArbitro column as the user types,
    ''' without running a new database query.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        Buscar_en_Datagrid(dgvMnto, txtBuscar.Text, "nbArbitro")
    End Sub
End Class

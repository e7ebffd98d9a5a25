' Maintains three kinds of rows in the Conceptos table for the sport chosen in cbDep: pruebas
' (idTipo 37), their sub-pruebas (idTipo 38) and series/groups (idTipo 47), each repeating its key
' fields in a '#'-separated Where_In string. Picking a sport reloads lstPru. Picking a prueba
' fills the edit fields and reads its Where_In to decide whether sub-pruebas and a classification
' order apply, loading lstSubPru when they do. Add, modify and delete handlers write rows through
' the shared odbcMysql connection and, on success, reload the affected list and clear its fields.
' The id text boxes txtIdPru, txtIdSubPru and txtIdSerie act as shared state: empty means add
' mode, filled means a listed row is being edited, and the sub-prueba and serie handlers take the
' parent prueba id from txtIdPru.
Imports System.Data.Odbc


Public Class FrmDeportesPru
    Private Sub FrmDeportesPru_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        Call Cargar_Deportes(Nothing, cbDep, "C", "(1,3,5)")

        'Carga el combo del tipo de Participante
        Call Cargar_Conceptos(Nothing, CbParticipante, 49, "C")

        btnModificar.Enabled = True
        btnEliminar.Enabled = True
        If Nivel_Usuario = 99 Then
            btnModificar.Enabled = True
        End If

        ' Each item's indice equals its position (Descendente 0 at index 0, Ascendente 1 at index
        ' 1). lstPru_SelectedIndexChanged relies on this when it sets SelectedIndex straight from
        ' the stored order value.
        cbClf.Items.Add(New ELista("Descendente", 0))
        cbClf.Items.Add(New ELista("Ascendente", 1))

        ' The order selector stays hidden until chkPru_CheckedChanged shows it for a prueba that
        ' has sub-pruebas.
        Label8.Visible = False
        cbClf.Visible = False
        cbClf.SelectedIndex = -1

    End Sub
    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        Dim i%
        i = 0

        ' Modify works only on a prueba already loaded from lstPru, whose id sits in txtIdPru.
        If Trim(txtIdPru.Text) = "" Then
            MsgBox("NO HA SELECCIONADO NINGUNA PRUEBA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'Error si la descripción ya existe 
        If CheckIfExistePrueba(cbDep.SelectedItem.indice, Trim(txtIdPru.Text)) Then
            MsgBox("YA EXISTE UNA PRUEBA CON LA MISMA DESCRIPCIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' The classification order is written into Where_In field 5, so a prueba flagged for
        ' sub-pruebas must have one chosen.
        If chkPru.CheckState = CheckState.Checked Then
            If cbClf.SelectedIndex < 0 Then
                MsgBox("HAY QUE ELEGIR UN ORDRN PARA CLASIFIACION GENERAL DE LAS SUBPRUEBAS", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        End If

        Dim sql, where_in As String
        Dim linea() As String
        Dim rsTmp As DataTable

        ' All prueba rows are read because the target row is located by the sport and prueba ids
        ' inside Where_In, not by a WHERE clause.
        sql = "SELECT * FROM Conceptos WHERE idTipo = 37"


        ' Declara el DataTable.
        rsTmp = New DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sql, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
            dataAdapter = Nothing
        Catch ex As Exception
            ' On failure the message shows the SQL and the exception, and the method exits before
            ' the fields are cleared, so the user's edits stay on screen.
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        For i = 0 To rsTmp.Rows.Count - 1
            where_in = Trim(rsTmp.Rows(i).Item("Where_In"))
            linea = Split(where_in, "#")
            ' Fields 0 and 1 of the stored string are the sport and prueba ids, and only the row
            ' matching both the selected sport and the selected lstPru item is rewritten. If no
            ' row matches, nothing is updated, but the fields are still cleared and the list
            ' reloaded.
            If linea(0) = Trim(cbDep.SelectedItem.indice) And linea(1) = Trim(lstPru.SelectedItem.indice) Then

                ' The string is rebuilt in the same seven-field layout that btnAñadir_Click
                ' writes. For example, sport 5, prueba 12 '100m' with sub-pruebas, Ascendente and
                ' participant type 3 gives '5#12#100m#1#0#1#3'.
                where_in = Trim(cbDep.SelectedItem.indice)
                where_in = where_in & "#" & Trim(lstPru.SelectedItem.indice)
                where_in = where_in & "#" & Trim(lstPru.SelectedItem.nombre)

                ' Field 3 reflects whether lstSubPru currently holds any sub-pruebas, not the
                ' state of chkPru.
                If lstSubPru.Items.Count > 0 Then
                    where_in = where_in & "#1"
                Else
                    where_in = where_in & "#0"
                End If

                ' Field 4 is carried over unchanged from the stored row.
                where_in = where_in & "#" & linea(4)


                If cbClf.SelectedIndex > -1 Then

                    where_in = where_in & "#" & Trim(cbClf.SelectedItem.indice)
                Else
                    where_in = where_in & "#0"
                End If
                ' The participant type is stored twice: as the last Where_In field and in
                ' idTipoParticipante.
                where_in = where_in & "#" & Trim(CbParticipante.SelectedItem.indice)

                sql = "UPDATE Conceptos SET "
                sql = sql & "nbConcepto='" & FormatMysqlText(Trim(txtPru.Text)) & "'"
                sql = sql & ",Where_In='" & FormatMysqlText(where_in) & "'"
                sql = sql & ",idTipoParticipante=" & Trim(CbParticipante.SelectedItem.indice)
                sql = sql & " WHERE idTipo = 37"
                sql = sql & " AND idConcepto = " & Trim(rsTmp.Rows(i).Item("idConcepto"))
                Try
                    Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                    comando.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
                    Exit Sub
                End Try
                ' Exit For stops after the first matching row, so at most one prueba is updated.
                Exit For
            End If
        Next i
        rsTmp = Nothing
        Call Limpiar_Campos()
        ' Reloading after Limpiar_Campos leaves the prueba area in add mode with a fresh list.
        Call Cargar_Pruebas(cbDep.Items(cbDep.SelectedIndex).indice, lstPru, Nothing, "L")
    End Sub

    Private Sub btnAñadir_Click(sender As Object, e As EventArgs) Handles btnAñadir.Click
        Dim where_in As String


        ' A filled prueba id means a row is being edited. In that case the click only clears the
        ' fields, switching the form back to add mode, and inserts nothing.
        If Trim(txtIdPru.Text) <> "" Then
            Call Limpiar_Campos()
            Exit Sub
        End If

        If Trim(txtPru.Text) = "" Then
            MsgBox("LA DESCRIPCIÓN DE LA PRUEBA NO PUEDE DEJARSE EN BLANCO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        'hay que elegir un tipo de participante
        If CbParticipante.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN TIPO DE PARTICPANTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If chkPru.CheckState = CheckState.Checked Then
            If cbClf.SelectedIndex < 0 Then
                MsgBox("HAY QUE ELEGIR UN ORDRN PARA CLASIFIACION GENERAL DE LAS SUBPRUEBAS", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        End If

        Dim new_idConcepto As Integer = GetNewIdEnConceptos(37)
        If CheckIfExistePrueba(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtPru.Text)) Then
            MsgBox("YA EXISTE UNA PRUEBA CON LA MISMA DESCRIPCIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' The new id is taken again here, after the duplicate check, and this second value is the
        ' one inserted.
        new_idConcepto = GetNewIdEnConceptos(37)

        ' The layout is idDeporte#idPrueba#Prueba#SubPruebas#field4#Orden#TipoParticipante. A new
        ' prueba always starts with 0 in field 4, and with an order of 0 when none is chosen.
        where_in = Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        where_in = where_in & "#" & Trim(new_idConcepto)
        where_in = where_in & "#" & Trim(txtPru.Text)



        If lstSubPru.Items.Count > 0 Then
            where_in = where_in & "#1"
        Else
            where_in = where_in & "#0"
        End If

        where_in = where_in & "#0"

        If cbClf.SelectedIndex > -1 Then

            where_in = where_in & "#" & Trim(cbClf.SelectedItem.indice)

        Else
            where_in = where_in & "#0"
        End If
        where_in = where_in & "#" & Trim(CbParticipante.SelectedItem.indice)
        'Crear prueba en conceptos
        Dim sql As String
        sql = "INSERT INTO Conceptos ("
        sql = sql & "idTipo"
        sql = sql & ",idConcepto"
        sql = sql & ",nbConcepto"
        sql = sql & ",Where_In"
        sql = sql & ",Descripcion"
        sql = sql & ",nbConceptoGsm"
        sql = sql & ",idConceptoElvitra"
        sql = sql & ",idTipoParticipante"
        sql = sql & ") VALUES ("
        sql = sql & "37"
        sql = sql & "," & Trim(new_idConcepto)
        ' ODBC parameters are positional: this ? marker is filled by the single parameter added
        ' below, whose name plays no part in the binding.
        sql = sql & ",?"
        sql = sql & ",'" & FormatMysqlText(where_in) & "'"
        sql = sql & ",'Tabla DeportesPruebas para Juegos Olimpicos. En Where_IN: idDeporte#idPrueba#Prueba#SubPruebas#idTipo#Orden'"
        sql = sql & ",''"
        ' idConceptoElvitra holds the sport id, and idTipoParticipante repeats the last Where_In
        ' field.
        sql = sql & "," & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        sql = sql & "," & Trim(CbParticipante.SelectedItem.indice)
        sql = sql & ")"
        Try
            Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            comando.Parameters.AddWithValue("@nbConcepto", Trim(txtPru.Text))
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        'Busca en la lista de deportes por pruebas el registro que hay que modificar
        lstPru.Items.Clear()
        Call Cargar_Pruebas(cbDep.Items(cbDep.SelectedIndex).indice, lstPru, Nothing, "L")

        Call Limpiar_Campos()

    End Sub
    ''' <summary>
    ''' Returns the prueba area to add mode. Deselecting lstPru raises its SelectedIndexChanged
    ''' handler, which exits at once because no item is selected. GroupBox5 is hidden, but chkPru
    ''' keeps its state.
    ''' </summary>
    Sub Limpiar_Campos()
        txtPru.Text = ""
        txtIdPru.Text = ""
        If lstPru.SelectedIndex > -1 Then
            lstPru.SetSelected(lstPru.SelectedIndex, False)
        End If
        CbParticipante.SelectedIndex = -1
        CbParticipante.Text = ""
        GroupBox5.Visible = False
    End Sub
    ''' <summary>
    ''' Clears the sub-prueba edit fields. Deselecting lstSubPru fires its handler, which returns
    ''' early on index -1, so callers reset the sub-prueba buttons themselves.
    ''' </summary>
    Sub Limpiar_SubCampos()
        txtSubPru.Text = ""
        txtIdSubPru.Text = ""
        If lstSubPru.SelectedIndex > -1 Then
            lstSubPru.SetSelected(lstSubPru.SelectedIndex, False)
        End If
        ChkGeneral.CheckState = CheckState.Unchecked
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex to -1 fires LstSeries_SelectedIndexChanged, which returns early, so
    ''' the serie buttons are left to the caller.
    ''' </summary>
    Sub Limpiar_CamposSerie()
        TxtSerie.Text = ""
        txtIdSerie.Text = ""
        If LstSeries.SelectedIndex > -1 Then
            LstSeries.SelectedIndex = -1
        End If

    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim sql As String

        If Trim(txtIdPru.Text) = "" Then
            MsgBox("NO HA SELECCIONADO NINGUNA PRUEBA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Answering No skips the delete but still jumps to the label below, so the fields are
        ' cleared and lstPru reloaded either way.
        If MsgBox("¿DESEA BORRAR LA PRUEBA ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "") <> MsgBoxResult.Yes Then
            GoTo Cargo_Combo_Y_Salgo
        End If

        ' Only the idTipo 37 row itself is deleted. Its id is bound through the positional ?
        ' parameter.
        sql = "DELETE FROM Conceptos WHERE idTipo = 37"
        sql = sql & " AND idConcepto = ?"
        Try
            Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            comando.Parameters.AddWithValue("@idConcepto", Trim(txtIdPru.Text))
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        MsgBox("LA PRUEBA HA SIDO BORRADA", MsgBoxStyle.Information, "")

Cargo_Combo_Y_Salgo:    'Busca en la lista de deportes el registro que hay que modificar

        Call Limpiar_Campos()
        Call Cargar_Pruebas(cbDep.Items(cbDep.SelectedIndex).indice, lstPru, Nothing, "L")
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        ' Every sport change reloads lstPru with that sport's pruebas.
        Call Cargar_Pruebas(cbDep.Items(cbDep.SelectedIndex).indice, lstPru, Nothing, "L")
    End Sub

    Private Sub lstPru_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPru.SelectedIndexChanged
        Dim i%
        Dim sql, where_in As String
        Dim tipoParticipante As Int16
        Dim rsTmp As DataTable

        ' Deselection (index -1, as after Limpiar_Campos) leaves the fields untouched.
        If lstPru.SelectedIndex < 0 Then Exit Sub

        txtPru.Text = lstPru.SelectedItem.nombre
        txtIdPru.Text = Trim(lstPru.SelectedItem.Indice)

        'Selecciona el tipo participante
        sql = "SELECT * FROM Conceptos WHERE idTipo = 37"
        sql = sql & " AND idConcepto = " & Trim(lstPru.SelectedItem.Indice)


        ' Declara el DataTable.
        rsTmp = New DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sql, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
            dataAdapter = Nothing
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        If rsTmp.Rows.Count() > 0 Then
            ' If no row is found, tipoParticipante stays 0 and chkPru keeps its previous state.
            tipoParticipante = rsTmp.Rows(0).Item("idTipoParticipante")
            where_in = Trim(rsTmp.Rows(0).Item("Where_In"))
            ' Field 3 of the stored Where_In is the sub-prueba flag; for example,
            ' '5#12#100m#1#0#1#3' yields 1.
            i = CInt(Split(where_in, "#")(3))
            ' When the SubPruebas flag is 0, sub-pruebas are not loaded and the sub-prueba box is unchecked.
            If i <> 0 Then
                chkPru.Checked = True
                Call Cargar_SubPruebas(cbDep.Items(cbDep.SelectedIndex).indice, txtIdPru.Text, lstSubPru, Nothing, "L")
                ' Field 5 is the stored order (0 or 1) and is used directly as the index into
                ' cbClf, which works because of how Load adds its items. It is set after chkPru is
                ' checked because chkPru_CheckedChanged resets cbClf to -1 whenever it runs.
                cbClf.SelectedIndex = CInt(Split(where_in, "#")(5))
            Else
                chkPru.Checked = False
            End If

        End If
        rsTmp = Nothing
        ' The participant combo is matched by indice, not by position. If no item matches, its
        ' selection is left as it was.
        For i = 0 To CbParticipante.Items.Count - 1
            If tipoParticipante = CbParticipante.Items(i).indice Then
                CbParticipante.SelectedIndex = i
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' When checked, shows the order selector and GroupBox5 and loads the current prueba's
    ''' sub-pruebas; when unchecked, hides them. Both branches clear the chosen order, so it must be
    ''' picked again after the box changes.
    ''' </summary>
    Private Sub chkPru_CheckedChanged(sender As Object, e As EventArgs)
        If chkPru.Checked = True Then
            cbClf.Visible = True
            Label8.Visible = True
            cbClf.SelectedIndex = -1
            GroupBox5.Visible = True
            Call Cargar_SubPruebas(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), lstSubPru, Nothing, "L")
        Else
            GroupBox5.Visible = False
            cbClf.Visible = False
            Label8.Visible = False
            cbClf.SelectedIndex = -1
        End If
    End Sub

    Private Sub btnAñadirSub_Click(sender As Object, e As EventArgs) Handles btnAñadirSub.Click
        Dim sql, where_in As String

        ' Same add-mode convention as btnAñadir_Click: a loaded sub-prueba id makes the click only
        ' clear the sub-prueba fields.
        If Trim(txtIdSubPru.Text) <> "" Then
            Call Limpiar_SubCampos()
            Exit Sub
        End If

        If Trim(txtSubPru.Text) = "" Then
            MsgBox("LA DESCRIPCIÓN DE LA SUB-PRUEBA NO PUEDE DEJARSE EN BLANCO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'Error si la descripción ya existe 
        If CheckIfExisteSubPrueba(Trim(cbDep.Items(cbDep.SelectedIndex).indice), Trim(txtIdPru.Text), Trim(txtSubPru.Text)) Then
            MsgBox("YA EXISTE UNA SUB-PRUEBA CON LA MISMA DESCRIPCIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Sub-prueba ids come from their own idTipo 38 sequence.
        Dim new_idConcepto As Integer = GetNewIdEnConceptos(38)

        ' The layout is idDeporte#idPrueba#idSubPrueba#SubPrueba#0#General. For example, sport 5,
        ' prueba 12, new id 40 and 'Final' with ChkGeneral checked gives '5#12#40#Final#0#1'.
        where_in = Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        where_in = where_in & "#" & Trim(txtIdPru.Text)
        where_in = where_in & "#" & Trim(new_idConcepto)
        where_in = where_in & "#" & Trim(txtSubPru.Text)

        where_in = where_in & "#0"
        sql = "INSERT INTO Conceptos ("
        sql = sql & "idTipo"
        sql = sql & ",idConcepto"
        sql = sql & ",nbConcepto"
        sql = sql & ",Descripcion"
        sql = sql & ",idConceptoElvitra"
        sql = sql & ",idTipoParticipante"
        sql = sql & ",nbConceptoGsm"
        sql = sql & ",HistoricoRes"
        sql = sql & ",Where_In"
        sql = sql & ") VALUES ("
        sql = sql & "38"
        sql = sql & "," & Trim(new_idConcepto)                      'idConcepto
        sql = sql & ",'" & FormatMysqlText(Trim(txtSubPru.Text)) & "'"  'nbConcepto
        sql = sql & ",'Tabla DeportesSubPruebas para Juegos Olimpicos. En Where_IN: idDeporte#idPrueba#idSubPrueba#SubPrueba#idTipo#ClasificacionGeneral'"
        sql = sql & "," & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        ' For a sub-prueba, idTipoParticipante stores the parent prueba id and idConceptoElvitra
        ' stores the sport id. CInt throws on an empty prueba id before anything is inserted.
        sql = sql & "," & Trim(CInt(Trim(txtIdPru.Text)))
        sql = sql & ",''"

        ' The general-classification flag fills the HistoricoRes value and the last Where_In field
        ' in the same step. This block must stay between the nbConceptoGsm and Where_In values so
        ' the VALUES order matches the column list.
        If ChkGeneral.CheckState = CheckState.Checked Then
            sql = sql & ",'1'"
            where_in = where_in & "#1"
        Else
            sql = sql & ",'0'"
            where_in = where_in & "#0"
        End If

        sql = sql & ",'" & FormatMysqlText(where_in) & "'"
        sql = sql & ")"
        Try
            Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        'Busca en la lista de deportes por pruebas y subpruebas el registro que hay que añadir
        lstSubPru.Items.Clear()
        Call Cargar_SubPruebas(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), lstSubPru, Nothing, "L")
        Call Limpiar_SubCampos()

    End Sub

    Private Sub btnEliminarSub_Click(sender As Object, e As EventArgs) Handles btnEliminarSub.Click
        Dim sql As String

        ' The guard checks that a prueba is selected, but the row deleted is the one whose id is
        ' in txtIdSubPru.
        If Trim(txtIdPru.Text) = "" Then
            MsgBox("NO HA SELECCIONADO NINGUNA PRUEBA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        sql = "DELETE FROM Conceptos WHERE idTipo = 38"
        sql = sql & " AND idConcepto = ?"
        Try
            Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            comando.Parameters.AddWithValue("@idConcepto", Trim(txtIdSubPru.Text))
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        'Busca en la lista de deportes por pruebas el registro que hay que modificar
        lstSubPru.Items.Clear()
        Call Cargar_SubPruebas(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), lstSubPru, Nothing, "L")
        Call Limpiar_SubCampos()
        ' After the delete, the sub-prueba area returns to add mode.
        btnAñadirSub.Enabled = True
        btnEliminarSub.Enabled = False
        btnModificarSub.Enabled = False

    End Sub

    Private Sub lstSubPru_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSubPru.SelectedIndexChanged
        If lstSubPru.SelectedIndex < 0 Then Exit Sub

        txtSubPru.Text = lstSubPru.SelectedItem.nombre
        txtIdSubPru.Text = Trim(lstSubPru.SelectedItem.indice)
        ' The item's indicealfa carries the general-classification flag: '1' checks ChkGeneral,
        ' and any other value unchecks it.
        If Trim(lstSubPru.SelectedItem.indicealfa) = "1" Then
            ChkGeneral.CheckState = CheckState.Checked
        Else
            ChkGeneral.CheckState = CheckState.Unchecked
        End If
        ' Selecting a sub-prueba switches to edit mode: add is disabled, and delete and modify are
        ' enabled.
        btnAñadirSub.Enabled = False
        btnEliminarSub.Enabled = True
        btnModificarSub.Enabled = True
    End Sub

    Private Sub btnModificarSub_Click(sender As Object, e As EventArgs) Handles btnModificarSub.Click
        Dim sql, where_in As String

        Dim rsTmp As DataTable
        ' The row is looked up by id first, so an unknown id reports an error instead of running
        ' an UPDATE that matches nothing.
        sql = "SELECT * FROM Conceptos WHERE idTipo = 38"
        sql = sql & " AND idConcepto = ?"

        ' Declara el DataTable.
        rsTmp = New DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sql, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(txtIdSubPru.Text))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
            dataAdapter = Nothing
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        If rsTmp.Rows.Count > 0 Then
            ' Where_In is rebuilt in the insert layout from the edit fields and the current sport
            ' and prueba.
            where_in = Trim(cbDep.Items(cbDep.SelectedIndex).indice)
            where_in = where_in & "#" & Trim(txtIdPru.Text)
            where_in = where_in & "#" & Trim(txtIdSubPru.Text)
            where_in = where_in & "#" & Trim(txtSubPru.Text)

            where_in = where_in & "#0"

            sql = "UPDATE Conceptos SET "
            sql = sql & "idConceptoElvitra=" & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
            sql = sql & ",nbConcepto=?"
            sql = sql & ",idTipoParticipante=" & Trim(CInt(Trim(txtIdPru.Text)))
            If ChkGeneral.CheckState = CheckState.Checked Then
                sql = sql & ",HistoricoRes='1'"
                where_in = where_in & "#1"
            Else
                sql = sql & ",HistoricoRes='0'"
                where_in = where_in & "#0"
            End If
            sql = sql & ",Where_In='" & FormatMysqlText(where_in) & "'"

            sql = sql & "  WHERE idTipo = 38"
            sql = sql & " AND idConcepto = ?"

            Try
                Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                ' Parameters bind to the ? markers by position, so nbConcepto must be added before
                ' idConcepto to match their order in the SQL.
                comando.Parameters.AddWithValue("@nbConcepto", Trim(txtSubPru.Text))
                comando.Parameters.AddWithValue("@idConcepto", Trim(txtIdSubPru.Text))
                comando.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
                Exit Sub
            End Try
        Else
            ' A missing row only shows the message; the list is still reloaded and the fields
            ' cleared below.
            MsgBox("ERROR. NO EXISTE ESTA SUB-PRUEBA", MsgBoxStyle.Critical, "")
        End If
        rsTmp = Nothing
        Call Cargar_SubPruebas(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), lstSubPru, Nothing, "L")
        Call Limpiar_SubCampos()
        btnAñadirSub.Enabled = True
        btnEliminarSub.Enabled = False
        btnModificarSub.Enabled = False

    End Sub

    Private Sub BtnAnadirSerie_Click(sender As Object, e As EventArgs) Handles BtnAnadirSerie.Click
        Dim sql, where_in As String

        ' With a serie id already loaded, the click inserts nothing and returns.
        If Trim(txtIdSerie.Text) <> "" Then
            Call Limpiar_SubCampos()
            Exit Sub
        End If

        If Trim(TxtSerie.Text) = "" Then
            MsgBox("LA DESCRIPCIÓN DE LA SERIE/GRUPO NO PUEDE DEJARSE EN BLANCO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'Error si la descripción ya existe 
        If CheckIfExisteSerieGrupo(Trim(cbDep.Items(cbDep.SelectedIndex).indice), Trim(txtIdPru.Text), Trim(TxtSerie.Text)) Then
            MsgBox("YA EXISTE UNA SERIE/GRUPO CON LA MISMA DESCRIPCIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Dim new_idConcepto As Integer = GetNewIdEnConceptos(47)

        ' The layout is idDeporte#idPrueba#idSeries#Serie#idTipo, and a new serie stores 0 in the
        ' prueba field. For example, sport 5, new id 7 and 'Grupo A' gives '5#0#7#Grupo A#0'.
        where_in = Trim(cbDep.Items(cbDep.SelectedIndex).indice)    'idDeporte
        where_in = where_in & "#0"
        where_in = where_in & "#" & Trim(new_idConcepto)
        where_in = where_in & "#" & Trim(TxtSerie.Text)

        where_in = where_in & "#0"

        sql = "INSERT INTO Conceptos ("
        sql = sql & "idTipo"
        sql = sql & ",idConcepto"
        sql = sql & ",nbConcepto"
        sql = sql & ",Where_In"
        sql = sql & ",Descripcion"
        sql = sql & ",idConceptoElvitra"
        sql = sql & ",idTipoParticipante"
        sql = sql & ",nbConceptoGsm"
        sql = sql & ") VALUES ("
        sql = sql & "47"
        sql = sql & "," & Trim(new_idConcepto)
        sql = sql & ",?"
        sql = sql & ",'" & FormatMysqlText(where_in) & "'"
        sql = sql & ",'Tabla DeportesPruebas, Series Grupos para Juegos Olimpicos. En Where_IN: idDeporte#idPrueba#idSeries#Serie#idTipo'"
        sql = sql & "," & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        ' idTipoParticipante is 0 for series; the sport id goes to idConceptoElvitra just before
        ' it.
        sql = sql & ",0"
        sql = sql & ",''"
        sql = sql & ")"
        Try
            Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            comando.Parameters.AddWithValue("@nbConcepto", Trim(TxtSerie.Text))
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        'Busca en la lista de Series/Grupos por pruebas y subpruebas el registro que hay que añadir
        LstSeries.Items.Clear()
        Call Cargar_SeriesGrupos(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), LstSeries, Nothing, "L")
        Call Limpiar_CamposSerie()
    End Sub

    Private Sub btnModifSerie_Click(sender As Object, e As EventArgs) Handles btnModifSerie.Click
        Dim sql, where_in As String
        Dim rsTmp As DataTable

        sql = "SELECT * FROM Conceptos WHERE idTipo = 47"
        sql = sql & " AND idConcepto = ?"

        rsTmp = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sql, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(txtIdSerie.Text))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
            dataAdapter = Nothing
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        If rsTmp.Rows.Count > 0 Then
            ' Here field 1 is taken from txtIdPru, so with prueba 12 the stored '5#0#7#Grupo A#0'
            ' becomes '5#12#7#Grupo A#0'.
            where_in = Trim(cbDep.Items(cbDep.SelectedIndex).indice)
            where_in = where_in & "#" & Trim(txtIdPru.Text)
            where_in = where_in & "#" & Trim(txtIdSerie.Text)
            where_in = where_in & "#" & Trim(TxtSerie.Text)
            where_in = where_in & "#0"

            sql = "UPDATE Conceptos SET "

            ' Where_In is written inline, so only two ? markers remain; they are bound in order
            ' below, name first, then id.
            sql = sql & "Where_In='" & FormatMysqlText(where_in) & "'"
            sql = sql & ",nbConcepto=?"
            sql = sql & ",idConceptoElvitra=" & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
            sql = sql & ",idTipoParticipante=0"
            sql = sql & "  WHERE idTipo = 47"
            sql = sql & " AND idConcepto = ?"

            Try
                Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                comando.Parameters.AddWithValue("@nbConcepto", Trim(TxtSerie.Text))
                comando.Parameters.AddWithValue("@idConcepto", Trim(txtIdSerie.Text))
                comando.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
                Exit Sub
            End Try
        Else
            MsgBox("ERROR. NO EXISTE ESTA SERIE/GRUPO", MsgBoxStyle.Critical, "")
        End If
        rsTmp = Nothing
        Call Cargar_SeriesGrupos(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), LstSeries, Nothing, "L")
        Call Limpiar_CamposSerie()
        BtnAnadirSerie.Enabled = True
        btnEliminarSerie.Enabled = False
        btnModifSerie.Enabled = False
    End Sub

    Private Sub btnEliminarSerie_Click(sender As Object, e As EventArgs) Handles btnEliminarSerie.Click
        Dim sql As String

        ' As with sub-pruebas, the guard checks txtIdPru while the delete uses txtIdSerie.
        If Trim(txtIdPru.Text) = "" Then
            MsgBox("NO HA SELECCIONADO NINGUNA PRUEBA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        sql = "DELETE  FROM Conceptos WHERE idTipo = 47"
        sql = sql & " AND idConcepto = ?"
        Try
            Dim comando As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            comando.Parameters.AddWithValue("@idConcepto", Trim(txtIdSerie.Text))
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        'Busca en la lista de deportes por pruebas el registro que hay que modificar
        LstSeries.Items.Clear()
        Call Cargar_SeriesGrupos(cbDep.Items(cbDep.SelectedIndex).indice, Trim(txtIdPru.Text), LstSeries, Nothing, "L")
        Call Limpiar_CamposSerie()
        ' Once the list is reloaded, the serie buttons go back to add mode.
        BtnAnadirSerie.Enabled = True
        btnEliminarSerie.Enabled = False
        btnModifSerie.Enabled = False
    End Sub

    Private Sub LstSeries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstSeries.SelectedIndexChanged
        If LstSeries.SelectedIndex < 0 Then Exit Sub

        TxtSerie.Text = LstSeries.SelectedItem.nombre
        txtIdSerie.Text = Trim(LstSeries.SelectedItem.indice)
        ' Selecting a serie switches the serie buttons to edit mode.
        BtnAnadirSerie.Enabled = False
        btnEliminarSerie.Enabled = True
        btnModifSerie.Enabled = True
    End Sub

End Class

' Maintains the categories stored in the Conceptos table under idTipo 41 through a list box, a
' description box, an id box and three option buttons. Selecting a list item copies its name, id
' and Where_In flag into the controls. The add, modify and delete buttons read those controls, run
' queries on the shared odbcMysql connection, then clear the fields and reload the list through
' Funciones.Cargar_Titulares_Categorias. The id text box acts as the state flag: empty means a new
' category is being typed, filled means an existing one is selected.
Imports System.Data.Odbc

Public Class FrmCategorias

    Private Sub FrmCategorias_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()

        ' opcMod9 stands for "no option chosen"; starting on it forces the user to pick 1 or 2
        ' before any save.
        opcMod9.Checked = True

        Call Funciones.Cargar_Titulares_Categorias(lstCat, Nothing, "L")

    End Sub

    ''' <summary>
    ''' Clearing the selection in Limpiar_Campos can land here with SelectedIndex = -1, which the
    ''' guard skips. Item members are read late-bound, so list items must expose Nombre, Indice and
    ''' Indicealfa.
    ''' </summary>
    Private Sub lstCat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstCat.SelectedIndexChanged
        If lstCat.SelectedIndex >= 0 Then
            txtCat.Text = lstCat.SelectedItem.Nombre
            txtIdCat.Text = lstCat.SelectedItem.Indice

            ' A Where_In value other than "1" or "2" leaves the option buttons as they were, so a
            ' previous choice can carry over.
            If Trim(lstCat.SelectedItem.Indicealfa) = "1" Then
                opcMod1.Checked = True
            End If

            If Trim(lstCat.SelectedItem.Indicealfa) = "2" Then  'Categoría que sale en el resto de Titulares
                opcMod2.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' With a category already selected, the first click only clears the form; a second click, once
    ''' a new description is typed, inserts.
    ''' </summary>
    Private Sub btnAñadir_Click(sender As Object, e As EventArgs) Handles btnAñadir.Click
        Dim sql = ""
        Dim Dt_Temp As DataTable

        If Trim(txtIdCat.Text) <> "" Then
            Call Limpiar_Campos()

            Exit Sub
        End If

        If Trim(txtCat.Text) = "" Then
            MsgBox("LA DESCRIPCIÓN DE LA CATEGORÍA NO PUEDE DEJARSE EN BLANCO", vbExclamation, "")

            Exit Sub
        Else
            If opcMod9.Checked Then   '9=Ninguna de las opciones
                MsgBox("DEBE INDICAR SI LA CATEGORÍA ES DE UN TITULAR NORMAL ó SALE EN LA MÁS IMPORTANTE", vbExclamation, "")

                Exit Sub
            End If
        End If

        ' Trim(41) turns the number into the text "41", giving "... WHERE idTipo = 41 AND
        ' nbConcepto = ?".
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(41) & " AND nbConcepto = ?"

        Dt_Temp = New DataTable

        Try
            Dim adap As New OdbcDataAdapter(sql, odbcMysql)
            ' ODBC placeholders are positional, so only the order of added parameters matters, not
            ' their names.
            adap.SelectCommand.Parameters.AddWithValue("nbConcepto", Trim(txtCat.Text))
            adap.Fill(Dt_Temp)
            adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " + ex.ToString)

            Exit Sub
        End Try

        ' On a duplicate the sub does not exit, so the fields are still cleared and the list
        ' reloaded below.
        If Dt_Temp.Rows.Count > 0 Then
            MsgBox("YA EXISTE UNA CATEGORÍA CON LA MISMA DESCRIPCIÓN", vbExclamation, "")
        Else
            sql = "INSERT INTO Conceptos ("
            sql += "idTipo"
            sql += ",idConcepto"
            sql += ",nbConcepto"
            sql += ",Where_In"

            sql += ") VALUES ("

            sql += Trim(41)
            ' The new id comes from Funciones.GetNewIdEnConceptos for type 41 and is joined into
            ' the text rather than passed as a parameter.
            sql += "," + Trim(Funciones.GetNewIdEnConceptos(41)) '41 = Categorias
            sql += ",'" + Funciones_MIRARIX.FormatMysqlText(Trim(txtCat.Text)) + "'"
            ' "0" stays only if neither opcMod1 nor opcMod2 is checked; the opcMod9 check above
            ' normally rules that out.
            Dim Where_In = "0"
            If opcMod1.Checked Then
                Where_In = "1"
            End If
            If opcMod2.Checked Then
                Where_In = "2"
            End If
            sql += ",'" + Funciones_MIRARIX.FormatMysqlText(Where_In) + "'"

            sql = sql + ")"

            Try
                Dim command As OdbcCommand
                command = New OdbcCommand(sql, odbcMysql)
                command.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " + ex.ToString)

                Exit Sub
            End Try
        End If

        Dt_Temp = Nothing

        Call Limpiar_Campos()

        lstCat.Items.Clear()

        Call Funciones.Cargar_Titulares_Categorias(lstCat, Nothing, "L")
    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        Dim sql = ""
        Dim Dt_Temp As DataTable

        ' Both the id box and a list selection are needed, since the queries below read the id
        ' from the selected item.
        If Trim(txtIdCat.Text) = "" OrElse lstCat.SelectedItem Is Nothing Then
            MsgBox("NO HA SELECCIONADO NINGUNA CATEGORÍA", vbExclamation, "")

            Exit Sub
        Else
            If opcMod9.Checked Then   '9=Ninguna de las opciones
                MsgBox("DEBE INDICAR SI LA CATEGORÍA ES DE UN TITULAR NORMAL ó SALE EN LA MÁS IMPORTANTE", vbExclamation, "")

                Exit Sub
            End If
        End If

        ' Any other row with this description blocks the update. The selected category itself is
        ' excluded, so its options can change without renaming it.
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(41) & " AND nbConcepto = ?"
        sql += " AND idConcepto <> " & Trim(lstCat.SelectedItem.indice)

        Dt_Temp = New DataTable

        Try
            Dim adap As New OdbcDataAdapter(sql, odbcMysql)
            adap.SelectCommand.Parameters.AddWithValue("nbConcepto", Trim(txtCat.Text))
            adap.Fill(Dt_Temp)
            adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " + ex.ToString)

            Exit Sub
        End Try

        If Dt_Temp.Rows.Count > 0 Then
            MsgBox("YA EXISTE UNA CATEGORÍA CON LA MISMA DESCRIPCIÓN", vbExclamation, "")

            Dt_Temp = Nothing

            Exit Sub
        End If

        Dt_Temp = Nothing

        ' Confirms the row still exists; if it was removed meanwhile, nothing is updated but the
        ' form is still cleared and reloaded.
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(41)
        sql += " AND idConcepto = " & Trim(lstCat.SelectedItem.indice)

        Dt_Temp = New DataTable

        Try
            Dim adap As New OdbcDataAdapter(sql, odbcMysql)
            adap.Fill(Dt_Temp)
            adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " + ex.ToString)

            Exit Sub
        End Try

        If Dt_Temp.Rows.Count > 0 Then
            sql = "UPDATE Conceptos SET "
            sql = sql + "nbConcepto = ?"

            ' Where_In is only written when option 1 or 2 is checked; otherwise the update changes
            ' the name alone.
            If opcMod1.Checked Then
                sql += ",Where_In='1'"
            End If

            If opcMod2.Checked Then   'Tipo de Titular de Categoría Titular que sale en el resto de Titulares
                sql += ",Where_In='2'"
            End If

            sql = sql + " WHERE idTipo = " & Trim(41)
            sql = sql + " AND idConcepto = " & Trim(lstCat.SelectedItem.indice)

            Try
                Dim command As OdbcCommand
                command = New OdbcCommand(sql, odbcMysql)
                ' This is the only ? in the UPDATE, so this single parameter fills it.
                command.Parameters.AddWithValue("nbConcepto", Trim(txtCat.Text))
                command.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " + ex.ToString)

                Exit Sub
            End Try
        End If

        Dt_Temp = Nothing

        Call Limpiar_Campos()

        lstCat.Items.Clear()

        Call Funciones.Cargar_Titulares_Categorias(lstCat, Nothing, "L")
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim sql = ""

        If Trim(txtIdCat.Text) = "" Then
            MsgBox("NO HA SELECCIONADO NINGUNA CATEGORÍA", vbExclamation, "")

            Exit Sub
        End If

        ' Answering No leaves the form and list untouched.
        If MsgBox("¿DESEA BORRAR LA CATEGORÍA ?", vbQuestion + vbYesNo, "") = vbNo Then
            Exit Sub
        Else
            sql = "DELETE FROM Conceptos WHERE idTipo = " & Trim(41) & " AND idConcepto = ?"

            Try
                Dim command As OdbcCommand
                command = New OdbcCommand(sql, odbcMysql)
                ' The id is sent as the text from txtIdCat, trimmed, not as a number.
                command.Parameters.AddWithValue("idConcepto", Trim(txtIdCat.Text))
                command.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " + ex.ToString)

                Exit Sub
            End Try

            MsgBox("LA CATEGORÍA HA SIDO BORRADA", vbInformation, "")

            Call Limpiar_Campos()

            ' The list is emptied before being refilled from the database, keeping it in step with
            ' the table after the delete.
            lstCat.Items.Clear()

            Call Funciones.Cargar_Titulares_Categorias(lstCat, Nothing, "L")
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to the "new category" state that btnAñadir checks for: empty id, empty
    ''' description and opcMod9 checked.
    ''' </summary>
    Public Sub Limpiar_Campos()
        txtCat.Text = ""
        txtIdCat.Text = ""
        opcMod9.Checked = True

        If lstCat.SelectedIndex > -1 Then
            ' Deselecting keeps the list from showing a category that no longer matches the
            ' cleared boxes.
            lstCat.SetSelected(lstCat.SelectedIndex, False)
        End If
    End Sub

End Class

' Shows the sports stored as Conceptos rows of type 36 and lets the user view and change each
' one's modality and confrontation type. Load fills the sport list and the two combos. Selecting a
' sport reads its row and selects the combo items that match HistoricoRes and the idTipo key
' inside Where_In. Modificar re-reads the row, rewrites Where_In and updates it through the shared
' odbcMysql connection, then clears the fields. The global iProcedencia_Menu and Nivel_Usuario
' decide what is editable.
Imports System.Data.Odbc

Public Class FrmDeportes
    Private Sub FrmDeportes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        ' The group box is disabled only when the form is opened from the stadiums menu by a user
        ' whose level is not 99. From any other menu it is always enabled.
        If iProcedencia_Menu = PROCEDENCIA_MENU_ESTADIOS Then '// Llamada desde Formulario Partidos
            If Nivel_Usuario <> 99 Then
                GroupBox1.Enabled = False
            End If
        Else
            GroupBox1.Enabled = True
        End If

        Call Cargar_Deportes_De_Conceptos(lstDep, Nothing, "L", "")

        ' The combos must be filled before any sport is selected, because selection matches items
        ' by their Indice.
        cbMod.Items.Clear()
        Call Cargar_ModalidadesEnDeporte(Nothing, cbMod, "C")

        cbTip.Items.Clear()
        Call Cargar_TiposEnfrentamiento(Nothing, cbTip, "C")

        If Nivel_Usuario = 99 Then
            btnAñadir.Enabled = True
            btnEliminar.Enabled = True
        End If

        btnAñadir.Enabled = True
        btnEliminar.Enabled = True

    End Sub

    Private Sub lstDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDep.SelectedIndexChanged
        Dim i As Integer
        Dim iModalidad As Integer
        Dim sModalidades As String
        Dim iTipo As Integer
        Dim sql As String
        Dim dt As DataTable

        ' Exits when nothing is selected. This also makes the deselection done in Limpiar_Campos
        ' harmless.
        If lstDep.SelectedIndex < 0 Then
            Exit Sub
        End If

        txtDep.Text = "ICONO_DEPORTE_" & Trim(lstDep.SelectedItem.Indice)
        txtDep.Text = lstDep.SelectedItem.Nombre
        ' This id text is the query parameter below and the guard value checked by
        ' btnModificar_Click.
        txtIdDep.Text = Trim(lstDep.SelectedItem.Indice)

        sql = "SELECT * FROM Conceptos"
        ' Trim(36) turns the number into the text "36", so only concepts of type 36 are read.
        sql = sql & " WHERE idTipo = " & Trim(36)
        ' ODBC binds ? markers by position, so the "@idConcepto" name is only a label.
        sql = sql & " AND idConcepto = ?"
        dt = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(txtIdDep.Text))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dt.Rows.Count > 0 Then
            ' HistoricoRes holds the modality index that is matched against the Indice of the
            ' cbMod items.
            iModalidad = dt.Rows(0).Item("HistoricoRes")
            sModalidades = Trim(dt.Rows(0).Item("Where_In"))

            Try
                ' Any failure to read idTipo out of Where_In yields 0. That selects nothing unless
                ' a cbTip item has Indice 0.
                iTipo = GetCampoResultado(sModalidades, "idTipo")
            Catch ex As Exception
                iTipo = 0
            End Try

            ' Reset first so that a value with no match leaves the combo empty instead of keeping
            ' the previous sport's choice.
            cbMod.SelectedIndex = -1
            For i = 0 To cbMod.Items.Count - 1
                If cbMod.Items.Item(i).Indice = iModalidad Then
                    cbMod.SelectedIndex = i
                    Exit For
                End If
            Next

            cbTip.SelectedIndex = -1
            For i = 0 To cbTip.Items.Count - 1
                If cbTip.Items.Item(i).Indice = iTipo Then
                    cbTip.SelectedIndex = i
                    Exit For
                End If
            Next

            Select Case iProcedencia_Menu
                Case PROCEDENCIA_MENU_ESTADIOS '// Llamada desde Formulario Partidos
                Case Else
            End Select
        Else
            ' When no row is found, the combos keep whatever the previous selection left in them.
            MsgBox("ERROR. NO ENCUENTRA EL DEPORTE CON ID: " & Trim(txtIdDep.Text), MsgBoxStyle.Critical, "")
            dt = Nothing
            Exit Sub
        End If
        dt = Nothing
    End Sub

    Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click
        ' Fields are cleared only when a sport name is showing.
        If txtDep.Text <> "" Then
            Call Limpiar_Campos()
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Clears the edit fields and the list selection. After this, btnModificar_Click refuses to run
    ''' until another sport is picked.
    ''' </summary>
    Sub Limpiar_Campos()
        txtDep.Text = ""
        txtIdDep.Text = ""
        cbMod.SelectedIndex = -1
        cbTip.SelectedIndex = -1

        If lstDep.SelectedIndex > -1 Then
            lstDep.SetSelected(lstDep.SelectedIndex, False)
        End If

        Select Case iProcedencia_Menu
            Case Else
        End Select
    End Sub

    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        Dim dt As DataTable
        Dim sql As String
        Dim sIn As String
        Dim sAnt As String
        Dim sNvo As String

        If Trim(txtIdDep.Text) = "" Then
            MsgBox("NO HA SELECCIONADO NINGÚN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cbMod.SelectedIndex = -1 Then
            MsgBox("NO HA SELECCIONADO NINGUNA MODALIDAD", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cbTip.SelectedIndex = -1 Then
            MsgBox("NO HA SELECCIONADO NINGÚN TIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Select Case iProcedencia_Menu
            Case Else
        End Select

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
        sql = sql & " AND idConcepto = ?"
        dt = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            ' The id comes from the list's selected item, not from txtIdDep.
            da.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(lstDep.Items(lstDep.SelectedIndex).indice))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dt.Rows.Count > 0 Then
            '// contemplo posibles modificaciones
            sIn = Trim(dt.Rows(0).Item("Where_In"))

            sql = "UPDATE Conceptos SET "
            sql = sql & "idConcepto = ?"
            ' With no stored Where_In, a fresh one is built. For example, modality 3 and type 2
            ' give "idModalidades"="3"##"idTipo"="2".
            If sIn = "" Then
                sIn = Chr(34) & "idModalidades" & Chr(34) & "=" & Chr(34) & Trim(cbMod.SelectedItem.indice) & Chr(34)
                sIn = sIn & "##" & Chr(34) & "idTipo" & Chr(34) & "=" & Chr(34) & Trim(cbTip.SelectedItem.indice) & Chr(34)
                sql = sql & ",idTipoParticipante=?"
            Else
                ' Each stored pair is rebuilt from its current value and swapped for the new one.
                ' For example, "idTipo"="1" becomes "idTipo"="4" when type 4 is chosen. Text not
                ' stored in exactly this quoted form is left unchanged.
                sAnt = Chr(34) & "idModalidades" & Chr(34) & "=" & Chr(34) & Trim(GetCampoResultado(sIn, "idModalidades")) & Chr(34)
                sNvo = Chr(34) & "idModalidades" & Chr(34) & "=" & Chr(34) & Trim(cbMod.SelectedItem.indice) & Chr(34)
                sIn = Replace(sIn, sAnt, sNvo)
                sAnt = Chr(34) & "idTipo" & Chr(34) & "=" & Chr(34) & Trim(GetCampoResultado(sIn, "idTipo")) & Chr(34)
                sNvo = Chr(34) & "idTipo" & Chr(34) & "=" & Chr(34) & Trim(cbTip.SelectedItem.indice) & Chr(34)
                sIn = Replace(sIn, sAnt, sNvo)
                sql = sql & ",idTipoParticipante=?"
            End If
            sql = sql & ",HistoricoRes=?"
            sql = sql & ",Where_In=?"
            sql = sql & " WHERE idTipo = " & Trim(36)
            sql = sql & " AND idConcepto = ?"

            Try
                Dim cmd As New OdbcCommand(sql, odbcMysql)
                ' The five values are added in the order of the five ? markers: new id,
                ' participant type, modality, Where_In, then the WHERE id. Reordering them would
                ' write the wrong columns.
                cmd.Parameters.AddWithValue("@idConcepto", Trim(lstDep.Items(lstDep.SelectedIndex).indice))
                cmd.Parameters.AddWithValue("@idTipoParticipante", Trim(cbTip.SelectedItem.indice))
                cmd.Parameters.AddWithValue("@HistoricoRes", Trim(cbMod.SelectedItem.indice))
                cmd.Parameters.AddWithValue("@Where_In", sIn)
                cmd.Parameters.AddWithValue("@idConceptoWhere", Trim(lstDep.Items(lstDep.SelectedIndex).indice))
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        End If
        dt = Nothing

        ' Runs even when no row was found and nothing was updated.
        Call Limpiar_Campos()
    End Sub

    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click

    End Sub
End Class

' Lets the user find or register the competitor for the selected test: an athlete when
' strPruebaSel.idTipoParticipante is 1, or a team when it is 3, while type 2 neither searches nor
' inserts. A search builds a parameterised ODBC query over Jugadores or Equipos for
' idDeporteSeleccionado and fills dgvJug, whose four columns are name, full name, country alpha
' code and id. Clicking a row copies name, id and country into the input controls, and btnSel then
' writes them to Globales and closes the form. btnAnadir instead stores the id that
' GetIdDeportista or GetIdEquipoOlimpico returns for the typed name and country. The enabled
' states of btnSel and btnAnadir, plus the "-1" text in txt_idJugador, track whether a grid row
' has been picked.
Imports System.Data.Odbc

Public Class FrmDeportista
    Private oldRow As Integer
    Private Sub FrmDeportista_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.oldRow = -1
        Me.btnSel.Enabled = False
        Me.btnAnadir.Enabled = True

        ' Fills the country combo, whose items are read late-bound later through indicealfa (the
        ' code stored in Jugadores and Equipos) and indice (the value copied to Globales).
        Cargar_Paises(Nothing, Me.cbPais, "C") 'cargamos los paises en el combo
        ' Column headers depend on the participant type, so strPruebaSel must already be set
        ' before this form loads.
        Call Me.PonerCabeceras()

        'Con esto sabemos si es una prueba indíviduales, por parejas, ... 
        'porque difiere el mensaje en el grupbox
        Select Case strPruebaSel.idTipoParticipante
            Case 1, 2 'Individuales o parejas
                'Nada. Ya está el mensaje por defecto
            Case 3
                Me.GroupBoxNOM.Text = "Grupo de deportistas/equipo"
                Me.GroupBox1.Text = "Pais del grupo de deportistas/equipo"
        End Select

    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Dim sPais As String

        ' At least one criterion is required, so an empty search cannot list every competitor of
        ' the sport.
        If Trim$(Me.txt_nbJugador.Text) = "" And Me.cbPais.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR ALGÚN CRITERIO DE BÚSQUEDA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Both buttons stay disabled until a row is clicked, so a selection from an earlier result
        ' list cannot be confirmed or re-added.
        Me.btnAnadir.Enabled = False
        Me.btnSel.Enabled = False

        ' Lets users type * as a wildcard; the textbox itself keeps the converted text, so "Nad*"
        ' is shown as "Nad%".
        Me.txt_nbJugador.Text = Replace(Me.txt_nbJugador.Text, "*", "%")

        If Me.cbPais.SelectedIndex > -1 Then
            ' The alpha code is used because the query compares it with the Pais column.
            sPais = Me.cbPais.SelectedItem.indicealfa
        Else
            sPais = ""
        End If

        'Se puede buscar por nombre
        Me.dgvJug.Rows.Clear()

        'Con esto sabemos si es una prueba indíviduales, por parejas, ... 
        Select Case strPruebaSel.idTipoParticipante
            Case 1 'Es una indíviduales Buscamos el jugador
                ' The loader appends to the grid, so it relies on the Rows.Clear call above.
                Call Cargar_Jugadores_DataGrid(Me.dgvJug, idDeporteSeleccionado, Me.txt_nbJugador.Text, sPais)
                If Me.dgvJug.RowCount = 0 Then
                    MsgBox("NO SE HA ENCONTRADO NINGÚN JUGADOR CON LOS CRITERIOS DE BÚSQUEDA INTRODUCIDOS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
            ' Pair tests fall through with nothing loaded, leaving the grid empty.
            Case 2 'Es una de parejas Buscamos la pareja ¿ un jugador?
            Case 3 'Es una de equipos olimpicos
                Call Cargar_Equipos_DataGrid(Me.dgvJug, idDeporteSeleccionado, Me.txt_nbJugador.Text, sPais)
                If Me.dgvJug.RowCount = 0 Then
                    MsgBox("NO SE HA ENCONTRADO NINGÚN EQUIPO CON LOS CRITERIOS DE BÚSQUEDA INTRODUCIDOS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
        End Select

    End Sub

    Public Sub Cargar_Jugadores_DataGrid(ByVal dgv As System.Windows.Forms.DataGridView, ByVal idDeporte As Integer, ByVal nbJugador As String, ByVal sPais As String)
        Dim sqltmp As String
        Dim dtblTmp As System.Data.DataTable
        Dim i As Integer

        ' The sport id is an Integer, so it is concatenated into the SQL text, while the
        ' user-entered values go through placeholders.
        sqltmp = "SELECT nbJugador, idJugador, ncJugador, Pais FROM Jugadores WHERE idDeporte = " & Trim$(idDeporte)

        If Trim$(nbJugador) <> "" Then
            ' ODBC placeholders are positional, so the name clause must come before the country
            ' clause to match the order in which the parameters are added below.
            sqltmp = sqltmp & " AND nbJugador LIKE ?"
        End If

        If Trim$(sPais) <> "" Then
            sqltmp = sqltmp & " AND Pais = ?"
        End If

        sqltmp = sqltmp & " ORDER BY nbJugador"

        dtblTmp = New System.Data.DataTable
        Try
            Using da As New OdbcDataAdapter(sqltmp, odbcMysql), cmd As OdbcCommand = da.SelectCommand

            If Trim$(nbJugador) <> "" Then
                ' A pattern already containing % is passed unchanged, so "Nad%" matches names that
                ' start with Nad. Otherwise the text is wrapped, so "nad" becomes "%nad%" and
                ' matches anywhere in the name.
                If InStr(nbJugador, "%") > 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@nbJugador", nbJugador)
                Else
                    da.SelectCommand.Parameters.AddWithValue("@nbJugador", "%" & nbJugador & "%")
                End If
            End If

            ' Added second, matching the second ? in the SQL text; the parameter names themselves
            ' are ignored by the ODBC provider.
            If Trim$(sPais) <> "" Then
                da.SelectCommand.Parameters.AddWithValue("@Pais", sPais)
            End If

            'Filling the data adapter to the table
            da.Fill(dtblTmp)

            'Clean up resources
            da.Dispose()
            End Using
        Catch ex As Exception
            ' On a query error the message includes the SQL text, and the grid is left as the
            ' caller cleared it.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dtblTmp.Rows.Count - 1

            dgv.Rows.Add()
            ' Cell order must stay 0 name, 1 full name, 2 country code, 3 id, because
            ' dgvJug_CellClick reads cells 0, 2 and 3 by position.
            dgv.Rows(dgv.RowCount - 1).Cells(0).Value = Trim$(dtblTmp.Rows(i).Item("nbJugador"))
            dgv.Rows(dgv.RowCount - 1).Cells(1).Value = Trim$(dtblTmp.Rows(i).Item("ncJugador"))
            dgv.Rows(dgv.RowCount - 1).Cells(2).Value = Trim$(dtblTmp.Rows(i).Item("Pais")) 'Ponemos el indice alfanumerico
            dgv.Rows(dgv.RowCount - 1).Cells(3).Value = Trim$(dtblTmp.Rows(i).Item("idJugador"))

        Next

        dtblTmp = Nothing
    End Sub

    Public Sub PonerCabeceras()
        'Ponemos el numero de columnas
        Me.dgvJug.ColumnCount = 4

        Me.dgvJug.AllowUserToAddRows = False
        Me.dgvJug.AllowUserToDeleteRows = False
        Me.dgvJug.AllowUserToOrderColumns = False
        Me.dgvJug.ReadOnly = True
        Me.dgvJug.Rows.Clear()

        'Con esto sabemos si es una prueba indíviduales, por parejas, ...
        Select Case strPruebaSel.idTipoParticipante
            Case 1 'Es una prueba individual y ponemos cabeceras para los Jugadores
                Me.dgvJug.Columns(0).Width = 300
                Me.dgvJug.Columns(0).HeaderText = "Nombre Deportista"
                Me.dgvJug.Columns(1).Width = 300
                Me.dgvJug.Columns(1).HeaderText = "Nombre Completo"
                Me.dgvJug.Columns(2).Width = 100
                Me.dgvJug.Columns(2).HeaderText = "Pais"
                Me.dgvJug.Columns(3).Width = 100
                Me.dgvJug.Columns(3).HeaderText = "idDeportista"
            Case 3 'Es una prueba de grupo / equipo y ponemos cabeceras para los Equipos
                Me.dgvJug.Columns(0).Width = 300
                Me.dgvJug.Columns(0).HeaderText = "Nombre Equipo"
                Me.dgvJug.Columns(1).Width = 300
                Me.dgvJug.Columns(1).HeaderText = "Nombre Completo"
                Me.dgvJug.Columns(2).Width = 100
                Me.dgvJug.Columns(2).HeaderText = "Pais"
                Me.dgvJug.Columns(3).Width = 100
                Me.dgvJug.Columns(3).HeaderText = "idEquipo"
        End Select


    End Sub


    ''' <summary>
    ''' Turns a clicked row into the pending selection and switches the form from add mode to select
    ''' mode.
    ''' </summary>
    Private Sub dgvJug_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJug.CellClick
        Dim iPos As Short
        If Me.dgvJug.CurrentRow Is Nothing Then Exit Sub
        Me.txt_nbJugador.Text = Me.dgvJug(0, Me.dgvJug.CurrentRow.Index).Value 'Nombre Jugador
        ' Loading a real id here replaces the "-1" sentinel, which makes btnAnadir refuse this
        ' entry.
        Me.txt_idJugador.Text = Me.dgvJug(3, Me.dgvJug.CurrentRow.Index).Value 'idDeportista

        'Ponemos el país en el combo
        For iPos = 0 To Me.cbPais.Items.Count - 1
            ' The loop does not stop at a match, so the last matching item wins; if nothing
            ' matches, the previous combo selection stays.
            If Trim$(Me.dgvJug(2, Me.dgvJug.CurrentRow.Index).Value) = Me.cbPais.Items(iPos).indicealfa Then
                Me.cbPais.SelectedIndex = iPos
            End If
        Next

        Me.btnSel.Enabled = True
        Me.btnAnadir.Enabled = False
    End Sub

    Private Sub dgvJug_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJug.CellContentClick

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.txt_nbJugador.Text = ""
        ' "-1" restores the state in which btnAnadir accepts a new name.
        Me.txt_idJugador.Text = "-1"
        Me.cbPais.SelectedIndex = -1
        Me.cbPais.Text = ""
        Me.dgvJug.Rows.Clear()
        Me.btnSel.Enabled = False
        Me.btnAnadir.Enabled = True
    End Sub

    Private Sub btnSel_Click(sender As Object, e As EventArgs) Handles btnSel.Click
        ' CInt needs a numeric id; one is only guaranteed after a row click, since btnSel is
        ' enabled only there.
        Globales.idDeportistaSeleccionado = CInt(Me.txt_idJugador.Text)
        Globales.nbDeportistaSeleccionado = Trim$(Me.txt_nbJugador.Text)
        ' Callers receive indice, not the alpha code used in the searches.
        Globales.PaisSeleccionado = Me.cbPais.SelectedItem.indice

        Call Me.Close()
    End Sub

    Private Sub btnAnadir_Click(sender As Object, e As EventArgs) Handles btnAnadir.Click
        'controlamos que nos pongan algo a insertar
        If Trim$(Me.txt_nbJugador.Text) = "" Or (Me.txt_idJugador.Text <> "-1" And Me.txt_idJugador.Text <> "") Or Me.cbPais.SelectedIndex < 0 Then
            MsgBox("Hay que poner un nombre de deportista y elegir un pais.", MsgBoxStyle.Critical, "ATENCION")
            Exit Sub
        End If

        'Miramos si ya existe:
        'Con esto sabemos si es una prueba indíviduales, por parejas, ... 
        Select Case strPruebaSel.idTipoParticipante
            Case 1 'Es una prueba individual
                ' Whatever id the helper returns for sport, name and country becomes the selected
                ' competitor, and the form then closes just as btnSel does.
                Globales.idDeportistaSeleccionado = GetIdDeportista(idDeporteSeleccionado, Trim$(Me.txt_nbJugador.Text), Me.cbPais.SelectedItem.indicealfa)
                Globales.nbDeportistaSeleccionado = Trim$(Me.txt_nbJugador.Text)
                Globales.PaisSeleccionado = Me.cbPais.SelectedItem.indice
                MsgBox("DEPORTISTA DADO DE ALTA Y AÑADIDO A LA PRUEBA", MsgBoxStyle.Information, "Atención")
                Call Me.Close()
            ' For pair tests nothing is stored and the form stays open.
            Case 2 'Es una de parejas
                'Nada por el momento se sigue buscando jugadores
            Case 3 'Es una prueba de grupo / equipo
                ' Team ids are stored in the same Globales.idDeportistaSeleccionado field as
                ' athlete ids, so callers must use the test type to interpret it.
                Globales.idDeportistaSeleccionado = GetIdEquipoOlimpico(idDeporteSeleccionado, Trim$(Me.txt_nbJugador.Text), Me.cbPais.SelectedItem.indicealfa)
                Globales.nbDeportistaSeleccionado = Trim$(Me.txt_nbJugador.Text)
                Globales.PaisSeleccionado = Me.cbPais.SelectedItem.indice
                MsgBox("EQUIPO DADO DE ALTA Y AÑADIDO A LA PRUEBA", MsgBoxStyle.Information, "Atención")
                Call Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors Cargar_Jugadores_DataGrid over Equipos, keeping the same column order so that row
    ''' clicks and selection work unchanged for teams.
    ''' </summary>
    Public Sub Cargar_Equipos_DataGrid(ByVal dgv As System.Windows.Forms.DataGridView, ByVal idDeporte As Integer, ByVal nbEquipo As String, ByVal sPais As String)
        Dim sqltmp As String
        Dim dtblTmp As System.Data.DataTable
        Dim i As Integer

        sqltmp = "SELECT nbEquipo, idEquipo, ncEquipo, Pais FROM Equipos WHERE idDeporte = " & Trim$(idDeporte)

        If Trim$(nbEquipo) <> "" Then
            ' As with athletes, placeholder order is name then country and must match the order in
            ' which the parameters are added.
            sqltmp = sqltmp & " AND nbEquipo LIKE ?"
        End If

        If Trim$(sPais) <> "" Then
            sqltmp = sqltmp & " AND Pais = ?"
        End If

        sqltmp = sqltmp & " ORDER BY nbEquipo"

        dtblTmp = New System.Data.DataTable
        Try
            Using da As New OdbcDataAdapter(sqltmp, odbcMysql), cmd As OdbcCommand = da.SelectCommand

            If Trim$(nbEquipo) <> "" Then
                If InStr(nbEquipo, "%") > 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@nbEquipo", nbEquipo)
                Else
                    ' "eq" becomes "%eq%", while "Eq%" is passed as typed.
                    da.SelectCommand.Parameters.AddWithValue("@nbEquipo", "%" & nbEquipo & "%")
                End If
            End If

            If Trim$(sPais) <> "" Then
                da.SelectCommand.Parameters.AddWithValue("@Pais", sPais)
            End If

            'Filling the data adapter to the table
            da.Fill(dtblTmp)

            'Clean up resources
            da.Dispose()
            End Using
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dtblTmp.Rows.Count - 1

            dgv.Rows.Add()
            dgv.Rows(dgv.RowCount - 1).Cells(0).Value = Trim$(dtblTmp.Rows(i).Item("nbEquipo"))
            dgv.Rows(dgv.RowCount - 1).Cells(1).Value = Trim$(dtblTmp.Rows(i).Item("ncEquipo"))
            ' Cell 2 keeps the alpha code, so dgvJug_CellClick can match it against the combo's
            ' indicealfa.
            dgv.Rows(dgv.RowCount - 1).Cells(2).Value = Trim$(dtblTmp.Rows(i).Item("Pais")) 'Ponemos el indice alfanumerico
            dgv.Rows(dgv.RowCount - 1).Cells(3).Value = Trim$(dtblTmp.Rows(i).Item("idEquipo"))
        Next

        dtblTmp = Nothing

    End Sub


End Class

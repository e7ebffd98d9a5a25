' Lets the user match a name taken from a web source to a player or team record and stores that
' web name on it. On load, dgvJUG is filled from the shared sport and competition selection,
' chosen by iProcedenciaWEB and, for some origins, by the test id on frmWEB_CIC. The search box is
' pre-filled with the first word of the incoming name so the grid is filtered at once. Accept
' takes exactly one ticked row, or an id typed in txtNid, and puts the choice in shared variables.
' It then calls Grabar_Nombre_Jugador_Web, which updates Equipos or Jugadores over the shared ODBC
' connection.
Imports QUAMETEC.Modulos_Funciones_MIRARIX
Imports QUAMETEC.varibles_Publices
Imports System.Data.Odbc

Public Class frmWEB_JUG

    Private Sub frmJugadoresEQU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        Dim nBarra As Short
        Dim sNomJugador As String

        sNomJugador = varibles_Publices.sNomJugador
        ' The untrimmed incoming name is kept in sNomJugadorPaste because btnAceptar later decides
        ' from it whether to save the web name at all.
        varibles_Publices.sNomJugadorPaste = varibles_Publices.sNomJugador
        ' The name is cut before the first "(". For example, "García Pérez (ESP)" gives nBarra 14,
        ' and Mid(1, 13) trimmed gives "García Pérez".
        nBarra = InStr(sNomJugador, "(")
        If nBarra > 0 Then
            sNomJugador = Trim(Mid(sNomJugador, 1, nBarra - 1))
        End If

        Me.Text = "JUGADORES    " & UCase(varibles_Publices.sEquJugador)
        lbNomJug.Text = sNomJugador

        ' Origins 10, 11 and 211 choose the loader by test id and show btnTodos. With origin 1,
        ' any loading failure leaves only the grid headers. Origin 2 passes -1 instead of a
        ' competition index and hides btnTodos.
        Select Case iProcedenciaWEB
            Case 10, 11, 211
                Select Case CShort(varibles_Publices.frmWEB_CIC.txt_idPruebaUnico.Text)
                    Case 4, 104
                        Cargar_Equipos_Competicion_Datagrid(dgvJUG, CShort(idDeporte), CInt(varibles_Publices.frmWEB_CIC.cbCom.SelectedItem.indice), 0)
                    Case Else
                        Cargar_Jugadores_Competicion_Datagrid(dgvJUG, CShort(idDeporte), CInt(varibles_Publices.frmWEB_CIC.cbCom.SelectedItem.indice), 0, 0)
                End Select
                btnTodos.Visible = True
            Case 1
                Try
                    Cargar_Jugadores_Competicion_Datagrid(dgvJUG, CShort(idDeporte), CInt(varibles_Publices.frmWEB_CIC.cbCom.SelectedItem.indice), -1, 0)
                Catch ex As Exception
                    Sacar_Cabeceras_DataGrid_JUG(dgvJUG)
                End Try
            Case 2
                Cargar_Jugadores_Competicion_Datagrid(dgvJUG, CShort(idDeporte), -1, 0, 0)
                btnTodos.Visible = False
        End Select

        ' Both are reset on every load, and only btnAceptar sets them again.
        iNidJugador = -1
        iEquJugador = -1

        ' Characters 194 and 160 are removed before splitting, so they do not stay glued to the
        ' first word used as the search text.
        sNomJugador = Replace(Trim(sNomJugador), Chr(194), "")
        sNomJugador = Replace(sNomJugador, Chr(160), "")

        ' Split always returns at least one element, even for an empty name, so vector(0) is
        ' always present.
        Dim vector() As String = Split(Trim(sNomJugador), " ")
        vector(0) = Replace(vector(0), ".", "")

        ' Assigning the text raises txtBuscar_TextChanged, which filters the grid straight away.
        txtBuscar.Text = vector(0)

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim nreg As Short
        Dim nfila As Short

        nreg = 0
        ' Counts the ticked rows in column 0 and remembers the last one. That row is only used
        ' when exactly one is ticked.
        For i As Short = 0 To dgvJUG.RowCount - 1
            If dgvJUG.Item(0, i).Value = True Then
                nreg = nreg + 1
                nfila = i
            End If
        Next

        ' With no tick, the id typed in txtNid is used, and the name, country and team keep their
        ' earlier values. With one tick, columns 1, 4, 5 and 6 give the name, id, country and
        ' team. Two or more ticks are rejected.
        Select Case nreg
            Case 0
                If Trim(txtNid.Text) = "" Then
                    MsgBox("DEBE DE ELEGIR ALGÚN JUGADOR", vbExclamation, "")
                    Exit Sub
                Else
                    iNidJugador = Trim(txtNid.Text)
                End If
            Case 1
                sNomJugador = dgvJUG.Item(1, nfila).Value
                iNidJugador = dgvJUG.Item(4, nfila).Value
                sPaisJugador = dgvJUG.Item(5, nfila).Value
                iEquJugador = dgvJUG.Item(6, nfila).Value

            Case Else
                MsgBox("DEBE DE ELEGIR SÓLAMENTE UN JUGADOR", vbExclamation, "")
                Exit Sub
        End Select


        ' The web name is written only when the pasted name contains a space. Both branches call
        ' the same routine.
        If InStr(Trim(sNomJugadorPaste), " ") > 0 Then
            Select Case UCase(Trim(sNomJugadorPaste))
                Case "DE LA", "VAN DER", "VAN DEN"
                    Grabar_Nombre_Jugador_Web()
                Case Else
                    Grabar_Nombre_Jugador_Web()
            End Select
        End If

        Me.Close()
    End Sub


    Public Sub Grabar_Nombre_Jugador_Web()

        Dim sSQL As String = ""

        ' The label is cleaned of characters 194 and 160 again, because its trimmed text is what
        ' gets stored.
        lbNomJug.Text = Trim(Replace(Trim(lbNomJug.Text), Chr(194), ""))
        lbNomJug.Text = Trim(Replace(Trim(lbNomJug.Text), Chr(160), ""))
        ' For origins 1 and 2 the update goes to NombreJugador. For 10, 11, 111 and 211 it goes to
        ' Equipos when the test id is 4 or 104, otherwise to Jugadores. Any other origin returns
        ' without writing.
        Select Case iProcedenciaWEB
            Case 1, 2
                GoTo NombreJugador

            Case 10, 11, 111, 211
                Select Case CShort(varibles_Publices.frmWEB_CIC.txt_idPruebaUnico.Text)
                    Case 4, 104
                        GoTo Equipos
                    Case Else
                        GoTo Jugadores
                End Select
            Case Else
                Exit Sub
        End Select

' Uses iEquJugador, which is set only when a grid row was ticked. A zero row count from the update
' shows a warning.
Equipos:
        Try
            sSQL = "UPDATE Equipos SET webEquipo = ?"
            sSQL = sSQL & " WHERE idEquipo = ?"

            Try
                Dim Comando As OdbcCommand = New OdbcCommand(sSQL, odbcMysql)
                Comando.Parameters.AddWithValue("@webEquipo", Trim(lbNomJug.Text))
                Comando.Parameters.AddWithValue("@idEquipo", iEquJugador)
                If Comando.ExecuteNonQuery() = 0 Then
                    MsgBox("NO SE HA GRABADO EL NOMBRE WEB DEL EQUIPO", vbExclamation, "")
                End If
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSQL) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Catch ex As Exception
        End Try

        ' Jumps past the player labels. Without it, execution would fall through into the
        ' Jugadores updates.
        GoTo Fin


Jugadores:

        ' idJugadorWeb is written only when sidWebJugador is numeric and greater than zero. Its
        ' row count is not checked.
        If IsNumeric(sidWebJugador) Then
            If CInt(sidWebJugador) > 0 Then
                Try
                    sSQL = "UPDATE Jugadores SET idJugadorWeb = ?"
                    sSQL = sSQL & " WHERE idJugador = ?"

                    Try
                        Dim Comando As OdbcCommand = New OdbcCommand(sSQL, odbcMysql)
                        Comando.Parameters.AddWithValue("@idJugadorWeb", Trim(sidWebJugador))
                        Comando.Parameters.AddWithValue("@idJugador", iNidJugador)
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sSQL) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                Catch ex As Exception
                    MsgBox("ERROR ACTUALIZANDO idJugadorWeb, Sentencia SQL= " & sSQL & ". Error " & ex.ToString)
                End Try
            End If
        End If

        ' webJugador is written whether or not the idJugadorWeb step ran.
        Try
            sSQL = "UPDATE Jugadores SET webJugador = ?"
            sSQL = sSQL & " WHERE idJugador = ?"

            Try
                Dim Comando As OdbcCommand = New OdbcCommand(sSQL, odbcMysql)
                Comando.Parameters.AddWithValue("@webJugador", Trim(lbNomJug.Text))
                Comando.Parameters.AddWithValue("@idJugador", iNidJugador)
                If Comando.ExecuteNonQuery() = 0 Then
                    MsgBox("NO SE HA GRABADO EL NOMBRE WEB DEL JUGADOR", vbExclamation, "")
                End If
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSQL) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Catch ex As Exception
        End Try

        ' Skips NombreJugador, which would repeat the same webJugador update.
        GoTo Fin

NombreJugador:
        Try
            sSQL = "UPDATE Jugadores SET webJugador = ?"
            sSQL = sSQL & " WHERE idJugador = ?"

            Try
                Dim Comando As OdbcCommand = New OdbcCommand(sSQL, odbcMysql)
                Comando.Parameters.AddWithValue("@webJugador", Trim(lbNomJug.Text))
                Comando.Parameters.AddWithValue("@idJugador", iNidJugador)
                If Comando.ExecuteNonQuery() = 0 Then
                    MsgBox("NO SE HA GRABADO EL NOMBRE WEB DEL JUGADOR", vbExclamation, "")
                End If
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSQL) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Catch ex As Exception
        End Try

Fin:
    End Sub

    ''' <summary>
    ''' Clicking any row's first cell flips its tick. Header clicks have e.RowIndex -1 and are
    ''' ignored.
    ''' </summary>
    Private Sub dgvJUG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJUG.CellClick
        Dim nFila As Short
        Dim nColumna As Short

        nFila = dgvJUG.CurrentCell.RowIndex
        nColumna = dgvJUG.CurrentCell.ColumnIndex
        If e.RowIndex >= 0 Then
            If nColumna = 0 Then
                dgvJUG.Item(nColumna, nFila).Value = Not dgvJUG.Item(nColumna, nFila).Value
            End If
        End If
    End Sub

    Private Sub dgvJUG_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJUG.CellContentClick

    End Sub

    ''' <summary>
    ''' Every text change refilters the grid on the nbJugador column.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        Buscar_en_Datagrid(dgvJUG, txtBuscar.Text, "nbJugador")
    End Sub

    ''' <summary>
    ''' Replaces the competition list with all players of the current sport.
    ''' </summary>
    Private Sub btnTodos_Click(sender As Object, e As EventArgs) Handles btnTodos.Click
        Cargar_Jugadores_Todos_Datagrid(dgvJUG, idDeporte)
    End Sub
End Class

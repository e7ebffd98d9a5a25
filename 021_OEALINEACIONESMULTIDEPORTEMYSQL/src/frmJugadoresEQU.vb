' Shows a team's players in a grid with a tick column and saves the name shown on the form into
' one chosen player's webJugador field over the shared ODBC connection. Load fills the grid from
' team values set outside the form and sets iNidJugador to -1. Accept picks the player id and runs
' the update, closing the form only when the update succeeds.
Imports System.Data.Odbc

Public Class frmJugadoresEQU

    Private Sub frmJugadoresEQU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "JUGADORES    " & UCase(sEquJugador)
        lbNomJug.Text = sNomJugador
        '---cargar jugadore de EQUIPO
        Cargar_Jugadores_Competicion_Datagrid(dgvJUG, iEquJugador)
        iNidJugador = -1
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        Dim Cont As Short = 0
        Dim iIndice As Short
        For row As Short = 0 To dgvJUG.RowCount - 1
            ' Counts ticked rows in column 0; iIndice keeps the last ticked row, which is only
            ' used when exactly one is ticked.
            If dgvJUG.Item(0, row).Value = True Then
                Cont = Cont + 1
                iIndice = row
            End If
        Next
        Select Case Cont
            Case 0
                ' With no row ticked, the id typed in txtNid is used instead.
                If Trim(txtNid.Text) = "" Then
                    MsgBox("DEBE DE ELEGIR ALGÚN JUGADOR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                Else
                    iNidJugador = Trim(txtNid.Text)
                End If
            Case 1
                sNomJugador = dgvJUG.Item(1, iIndice).Value
                ' Column 1 holds the player name and column 3 the id.
                iNidJugador = CInt(dgvJUG.Item(3, iIndice).Value)
            Case Else
                MsgBox("DEBE DE ELEGIR SÓLAMENTE UN JUGADOR", MsgBoxStyle.Exclamation, "")
                Exit Sub
        End Select
        If Grabar_Nombre_Jugador_Web() Then Me.Close()

    End Sub

    Public Function Grabar_Nombre_Jugador_Web() As Boolean
        Dim sql As String
        ' ODBC binds ? markers by position, so parameters must be added in this order; their names
        ' are not used.
        sql = "UPDATE Jugadores SET webJugador = ?"
        sql = sql & " WHERE idJugador = ?"
        Try
            Dim comm As New OdbcCommand(sql, odbcMysql)
            comm.Parameters.AddWithValue("@webJugador", Trim(lbNomJug.Text))
            comm.Parameters.AddWithValue("@idJugador", iNidJugador)
            comm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            ' Returns False after the message, so the form stays open.
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
        End Try
        Return False
    End Function


    Private Sub dgvJUG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJUG.CellClick

        Dim i1, i2 As Short
        If dgvJUG.CurrentCell Is Nothing Then Exit Sub
        i1 = dgvJUG.CurrentCell.RowIndex
        i2 = dgvJUG.CurrentCell.ColumnIndex
        Select Case i2
            Case 0
                ' Clicking column 0 flips the tick value in code.
                dgvJUG.Item(i2, i1).Value = Not dgvJUG.Item(i2, i1).Value
        End Select

    End Sub

    Private Sub dgvJUG_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJUG.CellContentClick

    End Sub
End Class

''' <summary>
''' Elegir un jugador del equipo datos_JUG.idEquipo para añadirlo a la alineación (frmXml_Alineaciones).
''' El diseño es el de 021 (frmJugadoresEQU.Designer.vb); al aceptar rellena datos_JUG con la fila
''' marcada o con la del id tecleado. Si se cierra sin aceptar, datos_JUG.idJugador queda en -1.
''' </summary>
Partial Class frmJugadoresEQU

    Private Sub frmJugadoresEQU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "JUGADORES    " & UCase(datos_JUG.nbEquipo)
        lbNomJug.Text = datos_JUG.nbEquipo
        Cargar_Jugadores_Competicion_Datagrid(dgvJUG, datos_JUG.idEquipo)
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim iFila As Integer = -1
        Dim Cont As Short = 0

        For row As Integer = 0 To dgvJUG.RowCount - 1
            If dgvJUG.Item(0, row).Value = True Then
                Cont = Cont + 1
                iFila = row
            ElseIf Cont = 0 And Trim(txtNid.Text) <> "" And Trim(dgvJUG.Item(4, row).Value) = Trim(txtNid.Text) Then
                iFila = row
            End If
        Next
        If Cont > 1 Then
            MsgBox("DEBE DE ELEGIR SÓLAMENTE UN JUGADOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If iFila = -1 Then
            MsgBox("DEBE DE ELEGIR ALGÚN JUGADOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        datos_JUG.Dorsal = dgvJUG.Item(1, iFila).Value
        datos_JUG.nbJugador = dgvJUG.Item(2, iFila).Value
        datos_JUG.nbDemarcacion = dgvJUG.Item(3, iFila).Value
        datos_JUG.idJugador = CInt(dgvJUG.Item(4, iFila).Value)
        datos_JUG.idDemarcacion = Val(dgvJUG.Item(6, iFila).Value)
        datos_JUG.idPuesto = Val(dgvJUG.Item(7, iFila).Value)
        datos_JUG.idPosicion = Val(dgvJUG.Item(8, iFila).Value)
        datos_JUG.idPlantilla = Val(dgvJUG.Item(9, iFila).Value)
        Me.Close()
    End Sub

    Private Sub dgvJUG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJUG.CellClick
        ' La rejilla es de sólo lectura: la marca de la columna 0 se cambia aquí.
        If e.RowIndex >= 0 And e.ColumnIndex = 0 Then
            dgvJUG.Item(0, e.RowIndex).Value = Not dgvJUG.Item(0, e.RowIndex).Value
        End If
    End Sub

End Class

' Form handlers for cancelling input, changing an event's state, switching series and wiping an
' event's stored results. All of them read and update the shared strPruebaSel record, which holds
' the selected event's ids such as idAgenda, idSerie, idEstado and idEventStats. Deleting results
' removes the matching Noticias rows and then reverses any medals, reading countries and
' classifications from the DG1 rows still loaded. Only after that is DG1 refilled through
' Sacar_Resultados.
Imports System.Data.Odbc

Partial Public Class FrmResultadosStats
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every DG1 row and treats the local and visitor sides separately, so one row can
    ''' produce zero, one or two Stats_Medallero_Añadir_Modificar calls with MEDALLA_BORRAR. Because
    ''' it reads the grid as it is loaded now, it must run before the grid is reloaded.
    ''' </summary>
    Public Sub ElimnarMedallasSiHay()
        Dim i As Integer

        For i = 0 To DG1.RowCount - 1

            ' A side counts only when its trimmed classification id is neither "0" nor empty; a
            ' row with local "0" and visitor "3" reverses the visitor medal only.
            If Trim(DG1.Item(COL_FLEXRES_IDCLFLOC, i).Value) <> "0" And Trim(DG1.Item(COL_FLEXRES_IDCLFLOC, i).Value) <> "" Then
                Dim pais_id_MED_LOC1 As String
                Dim ClfFinal_MED_LOC1 As String
                pais_id_MED_LOC1 = Trim(DG1.Item(COL_FLEXRES_IDPAISLOC_ISO, i).Value)
                ClfFinal_MED_LOC1 = Trim(DG1.Item(COL_FLEXRES_ID_MEDALLA_DET_LOC, i).Value)

                ' Passes the country ISO code, the sport, test and modality combo indices, a
                ' literal 0, the classification id, the participant type, an empty string,
                ' MEDALLA_BORRAR and the medal detail id.
                Stats_Medallero_Añadir_Modificar(Trim(pais_id_MED_LOC1), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, 0, Trim(DG1.Item(COL_FLEXRES_IDCLFLOC, i).Value), strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR, ClfFinal_MED_LOC1)
            End If

            If Trim(DG1.Item(COL_FLEXRES_IDCLFVIS, i).Value) <> "0" And Trim(DG1.Item(COL_FLEXRES_IDCLFVIS, i).Value) <> "" Then
                Dim ClfFinal_MED_VIS1 As String
                Dim pais_id_MED_VIS As String

                pais_id_MED_VIS = Trim(DG1.Item(COL_FLEXRES_IDPAISVIS_ISO, i).Value)
                ClfFinal_MED_VIS1 = Trim(DG1.Item(COL_FLEXRES_ID_MEDALLA_DET_VIS, i).Value)

                Stats_Medallero_Añadir_Modificar(Trim(pais_id_MED_VIS), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, 0, Trim(DG1.Item(COL_FLEXRES_IDCLFVIS, i).Value), strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR, ClfFinal_MED_VIS1)
            End If

        Next

    End Sub

    Private Sub btnCancelar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelar2.Click
        LimpiarCampos()

    End Sub

    Private Sub Cancelar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar1.Click
        LimpiarCampos()

    End Sub

    Private Sub cbEstado_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEstado.SelectedIndexChanged
        ' SelectedIndex is -1 while the combo has no selection, and that case is ignored.
        If cbEstado.SelectedIndex > -1 Then


            ' Comparing against the cached idEstado means reselecting the current state writes
            ' nothing to the database.
            If strPruebaSel.idEstado <> cbEstado.SelectedItem.indice Then

                strPruebaSel.idEstado = cbEstado.SelectedItem.indice
                ActualizarEstadoEvento(cbEstado.SelectedItem.indice, strPruebaSel.idAgenda)

            End If

        End If

    End Sub

    Private Sub CbSerie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSerie.SelectedIndexChanged
        If CbSerie.SelectedIndex > -1 Then
            ' Picking the series that is already active does nothing, so the grid is not reloaded
            ' needlessly.
            If CbSerie.SelectedItem.indice <> strPruebaSel.idSerie Then

                Dim valor As Long, valor2 As Integer
                valor2 = 0
                valor = CheckIfSerieEnAgenda(strPruebaSel.idCompe, strPruebaSel.idDeporte, strPruebaSel.idPrueba, strPruebaSel.idFase, CbSerie.SelectedItem.indice, valor2)
                ' A positive return means the series already has an agenda entry; the stats event
                ' id is then taken from valor2.
                If valor > 0 Then
                    strPruebaSel.idAgenda = valor
                    strPruebaSel.idEventStats = valor2

                    strPruebaSel.idSerie = CbSerie.SelectedItem.indice

                    Sacar_Resultados(DG1)
                Else

                    ' If the user answers No, strPruebaSel keeps the previous series and the grid
                    ' is left unchanged.
                    If MsgBox("LA SERIE ELEGIDA NO ESTA AÑADIDA EN LA AGENDA, PARA PODER METER RESULTADOS HAY QUE AÑADIRLA. SI CARGAS RESULTADOS DE STATS HAY QUE AÑADIRLA VIA LA CARGA DE STATS. ¿QUIERES HACERLO AUTOMATICAMENTE DESDE AQUI (no cargara de STATS)?", MsgBoxStyle.YesNo, "Atención") = vbYes Then
                        Me.Cursor = Cursors.WaitCursor
                        valor = AnadirSerieAPruebaAutomaticamente(strPruebaSel.idCompe, strPruebaSel.idDeporte, strPruebaSel.idPrueba, strPruebaSel.idFase, CbSerie.SelectedItem.indice)
                        Me.Cursor = Cursors.Default
                        If valor > 0 Then
                            strPruebaSel.idAgenda = valor
                            ' The series was added here rather than through the stats load, so no
                            ' stats event id exists and it is reset to 0.
                            strPruebaSel.idEventStats = 0
                            strPruebaSel.idSerie = CbSerie.SelectedItem.indice
                            MsgBox("Serie  añadida  a la Agenda, pon la hora correcta desde el correspondiente menú", MsgBoxStyle.Information)
                        End If
                        ' The grid is cleared after the automatic add whether or not it returned a
                        ' positive agenda id.
                        DG1.Rows.Clear()

                    End If


                End If
            End If

        End If

    End Sub

    Private Sub BtnBorrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBorrar.Click
        Dim sql As String
        ' Answering No exits before anything is deleted or changed.
        If MsgBox("Esta acción ELIMINARA todos los resultados que hay actualmente introducidos para este evento. tambien las MEDALLAS si las hubiese. ¿QUIERES ELIMINAR TODOS LOS RESULTADOS?", MsgBoxStyle.YesNo, "Atención") = vbNo Then Exit Sub


        Me.Cursor = Cursors.WaitCursor


        ' Only the section id literal and the championship code are concatenated into the text;
        ' the agenda id is bound to the positional ? placeholder, since ODBC parameters are
        ' matched by order rather than by name.
        sql = "DELETE FROM Noticias WHERE idSeccion = " & Trim(CStr(5000)) & " AND idCompe = " & Trim(iCodCampeonato)
        sql = sql & " AND FechaCreacion = ?"

        Dim cmd As New Odbc.OdbcCommand(sql, odbcMysql)
        cmd.Parameters.AddWithValue("@FechaCreacion", Trim(strPruebaSel.idAgenda))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Medals are removed only once the delete succeeds, and before Sacar_Resultados replaces
        ' the grid rows they are read from.
        ElimnarMedallasSiHay()

        Sacar_Resultados(DG1)
        Me.Cursor = Cursors.Default

        MsgBox("Resultados del evento eliminados", MsgBoxStyle.Information, "Atención")


    End Sub

End Class

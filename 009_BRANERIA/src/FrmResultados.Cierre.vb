' Closing the results form first checks whether a specific subtest is selected and offers to
' switch to the general-classification entry, recalculate subtest points and show the results,
' keeping the form open. Otherwise it asks whether the event is finished and, on Yes, calls
' Finalizar_Prueba_Fase. Any exception is shown in a message box.
Partial Public Class FrmResultados
    Inherits System.Windows.Forms.Form

    Private Sub FrmResultados_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        bActivate = False

        Try

            If cbSubPru.SelectedIndex > -1 Then
                ' The prompt is skipped when the selected item has indice 0 or indicealfa "1". For
                ' example, an item with indice 3 and indicealfa "2" triggers it.
                If cbSubPru.SelectedItem.indice <> 0 And cbSubPru.SelectedItem.indicealfa <> "1" Then

                    Dim M As MsgBoxResult
                    M = MsgBox("Debes comprobarla CLASIFICACIÓN GENERAL después de cada subprueba" & vbCr & vbCr & "¿ DESEA HACERLO AHORA ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")

                    If M = MsgBoxResult.Yes Then
                        Me.Cursor = Cursors.WaitCursor

                        Dim i As Short
                        Dim a As Short
                        Dim aNombre As String
                        Dim aCodigo As String

                        For i = 0 To cbSubPru.Items.Count - 1
                            aNombre = cbSubPru.Items(i).nombre
                            aCodigo = cbSubPru.Items(i).indicealfa
                            ' Only the first item with indicealfa "1" is used. If there is none,
                            ' nothing is recalculated, but the close is still cancelled below.
                            If cbSubPru.Items(i).indicealfa = "1" Then
                                bRefrescar = False
                                cbSubPru.SelectedIndex = i
                                strPruebaSel.idSubprueba = cbSubPru.SelectedItem.indice
                                ' The series is forced to 0, and the series combo moves to the
                                ' entry with indice 0 if one exists. The combo is then disabled
                                ' either way.
                                strPruebaSel.idSerie = 0
                                For a = 0 To CbSerie.Items.Count - 1
                                    If strPruebaSel.idSerie = CbSerie.Items(a).indice Then
                                        CbSerie.SelectedIndex = a
                                        Exit For
                                    End If
                                Next
                                CbSerie.Enabled = False
                                bRefrescar = True
                                ' Both row markers are reset to -1 before points are summed and
                                ' results reloaded.
                                iRowAnteriorRES = -1 ' PARA QUE RECOJA AL DE ARRIBA
                                iRowActualRES = -1
                                SumarPuntosSubPruebas(strPruebaSel.idDeporte, strPruebaSel.idPrueba, strPruebaSel.idModalidad, strPruebaSel.idTipoParticipante, strPruebaSel.Orden)
                                Sacar_Resultados()
                                Exit For
                            End If
                        Next
                        Me.Cursor = Cursors.Default
                        ' Cancelling keeps the form open, so the user must close it again to reach
                        ' the finalize prompt.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            Dim sCampeonato As String
            sCampeonato = "PRUEBA: " & cbPru.Text & vbCr & vbCr
            sCampeonato = sCampeonato & "¿ SE DA POR FINALIZADA ESTE EVENTO ?"

            Dim M2 As MsgBoxResult
            M2 = MsgBox(sCampeonato, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")
            ' Answering No leaves e.Cancel unset, so the form closes without finalizing.
            If M2 = MsgBoxResult.Yes Then
                Finalizar_Prueba_Fase()
                Exit Sub
            End If


        Catch ex As Exception
            Dim S As String
            S = ex.ToString
            MsgBox(S)
        End Try

    End Sub

End Class

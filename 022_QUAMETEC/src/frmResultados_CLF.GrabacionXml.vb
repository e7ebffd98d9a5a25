' Saves a classification of the active competition to MySQL and, when asked, moves calendar tests
' and rounds on and recomputes general standings, with the branch chosen by sport, division and
' the unique test number read from the form's text boxes. Every save runs delete, assign points
' and write, then clears the bCambiosCLF flag. Comprobar_Todos_Marcados reads that flag before the
' general recalculation buttons do their work. Formatear_Tiempo_HMSD turns the time boxes,
' sometimes combined with grid rows, into a formatted mark written back into dgvCLF. btnXml_Click
' raises the shared bSacarCMP flag only while the frmXml dialog is open.
Imports QUABEFEN
Imports OE_DLL_XML_MYSQL_64

Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the classification and, if bCalcular is True, runs the calendar and standings
    ''' follow-up. The text boxes must hold numeric text, because each CShort or CInt conversion
    ''' throws on empty or non-numeric input.
    ''' </summary>
    Public Sub Grabar_Clasificaciones(ByVal bCalcular As Boolean)

        ' Clears the classification keyed by these five values before points are assigned and the
        ' new one is written. The three calls must stay in this order.
        Borrar_Clasificacion_MySQL(iCompe_ACTIVA, CShort(txt_idClf.Text), CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text))

        Clasificaciones_Asignar_Puntos()

        Grabar_Clasificacion_MySQL()

        ' Marks the classification as saved, so Comprobar_Todos_Marcados will not prompt about
        ' unsaved changes.
        bCambiosCLF = False

        If bCalcular Then
            Dim idPrueba_Cal As Integer
            ' For unique test 5 the user chooses whether to close the test. MsgBox returns 6 for
            ' Yes, and No is the default button. The sport branches below may still change this
            ' test's state.
            Select Case CShort(txt_idPruebaUnico.Text)
                Case 5
                    SiNo = MsgBox("¿ DESEAS FINALIZAR LA PRUEBA ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                    If SiNo = 6 Then
                        Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                    End If
            End Select

            Cursor = Cursors.WaitCursor

            ' idDeporte picks the follow-up. Most branches set the test state to 7, the value
            ' Rellenar_Grid_Tareas_Con_Estado pairs with "Finalizado".
            Select Case idDeporte
                Case 11 'ATLETISMO
                    ' Division 1 treats only unique test 1 as a test that also updates the round
                    ' and team standings. Other divisions accept 1, 5, 20, 21 and 22, and only 1
                    ' and 21 also update the round state.
                    Select Case iDivisionCompe
                        Case 1
                            Select Case CShort(txt_idPruebaUnico.Text)
                                Case 1
                                    Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                                    Select Case CShort(txt_idPruebaUnico.Text)
                                        Case 1
                                            Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))
                                    End Select

                                    ' Looks up the calendar test id from the unique test number
                                    ' before storing the team round classification. The general
                                    ' driver (101) and team (104) recalculations then run in that
                                    ' order.
                                    idPrueba_Cal = Sacar_idPrueba_Calendario(CInt(txt_idPruebaUnico.Text))
                                    Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba_Cal, CShort(txt_idPruebaUnico.Text))

                                    Calcular_Clasificacion_General_Pilotos(101)
                                    Calcular_Clasificacion_General_Equipos(104)
                                Case Else
                                    Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                            End Select
                        Case Else
                            Select Case CShort(txt_idPruebaUnico.Text)
                                Case 1, 5, 20, 21, 22
                                    Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                                    Select Case CShort(txt_idPruebaUnico.Text)
                                        Case 1, 21
                                            Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))
                                    End Select

                                    idPrueba_Cal = Sacar_idPrueba_Calendario(CInt(txt_idPruebaUnico.Text))
                                    Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba_Cal, CShort(txt_idPruebaUnico.Text))

                                    Calcular_Clasificacion_General_Pilotos(101)
                                    Calcular_Clasificacion_General_Equipos(104)
                                Case Else
                                    Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                            End Select
                    End Select

                Case 10 'Ciclsmo Carretera
                    Select Case CShort(txt_idPruebaUnico.Text)
                        ' Unique test 5 does nothing here, so for this sport its state changes
                        ' only if the user said Yes to the earlier prompt.
                        Case 5
                        Case 1, 12, 20, 21, 22
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                            Select Case CShort(txt_idPruebaUnico.Text)
                                Case 1, 21
                                    Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))
                            End Select

                            idPrueba_Cal = Sacar_idPrueba_Calendario(CInt(txt_idPruebaUnico.Text))
                            Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba_Cal, CShort(txt_idPruebaUnico.Text))

                            Calcular_Clasificacion_General_Pilotos(101)
                            Calcular_Clasificacion_General_Equipos(104)
                        Case Else
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                    End Select

                ' In this branch the general driver recalculation is optional, asked with No as
                ' default, and team standings are not recomputed.
                Case 9, 109 'Ciclsmo Pista+Pump Track Rues
                    Select Case CShort(txt_idPruebaUnico.Text)
                        Case 1
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                            Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))

                            SiNo = MsgBox("¿ DESEAS CALCULAR LA CLASIFICACIÓN GENERAL ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                            If SiNo = 6 Then
                                Calcular_Clasificacion_General_Pilotos(101)
                            End If
                        Case Else
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                    End Select

                Case 111 'RALLY
                    Select Case CShort(txt_idPruebaUnico.Text)
                        Case 1
                            ' Closing the rally test and its round happens only on Yes. Otherwise
                            ' nothing is stored in the calendar.
                            SiNo = MsgBox("¿ SE DA POR FINALIZADA EL RALLY ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                            If SiNo = 6 Then
                                Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                                Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))
                            End If

                        Case 101
                            ' Unique test 101 recomputes round points from the general
                            ' classification and changes no calendar state.
                            CalcularPuntosJornadaAPartirClfGeneral(iCompe_ACTIVA, CShort(txt_Jornada.Text))
                        Case 104
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                        Case 0
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)

                            ' After closing test 0, selects the first combo item whose indice2(0)
                            ' equals 1 and stops there. If no item matches, the selection stays as
                            ' it was.
                            For n As Short = 0 To cb_idPrueba.Items.Count - 1
                                If cb_idPrueba.Items(n).indice2(0) = 1 Then
                                    cb_idPrueba.SelectedIndex = n
                                    Exit For
                                End If
                            Next n

                        Case Else
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                    End Select

                Case 211 '11_PAREJAS
                    ' Every unique test is closed here, and test 1 also updates the round state.
                    Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                    Select Case CShort(txt_idPruebaUnico.Text)
                        Case 1
                            Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), 7)
                            Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))
                    End Select

            End Select

            Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Tennis save keyed only by competition and round: clear, write, then update the round state,
    ''' with no points step.
    ''' </summary>
    Public Sub Grabar_Clasificaciones_Tenis()

        Borrar_Clasificacion_Tenis_MySQL(iCompe_ACTIVA, CShort(txt_Jornada.Text))

        Grabar_Clasificacion_Tenis_MySQL()

        Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))

    End Sub

    ''' <summary>
    ''' Follows the tennis sequence and reuses its clearing call with the same two keys, but writes
    ''' through the cycling ranking routine.
    ''' </summary>
    Public Sub Grabar_Clasificaciones_Ciclismo_Ranking()

        Borrar_Clasificacion_Tenis_MySQL(iCompe_ACTIVA, CShort(txt_Jornada.Text))

        Grabar_Clasificacion_Ciclismo_Ranking_MySQL()

        Cambiar_Estado_Calendario_Jornada(iCompe_ACTIVA, CShort(txt_Jornada.Text))

    End Sub

    ''' <summary>
    ''' Marks the first row matching the active competition, current round and given test as state 7
    ''' / "Finalizado", then stops. Values are compared as trimmed text, so a cell holding 12
    ''' matches "12 ". If no row matches, the grid is left unchanged.
    ''' </summary>
    Public Sub Rellenar_Grid_Tareas_Con_Estado(ByVal dgv As DataGridView, ByVal idPrueba As Integer)

        For n As Short = 0 To dgv.RowCount - 1
            If Trim(dgv.Item("idCompe", n).Value) = Trim(iCompe_ACTIVA) And Trim(dgv.Item("Jornada", n).Value) = Trim(txt_Jornada.Text) And Trim(dgv.Item("idPrueba", n).Value) = Trim(idPrueba) Then
                dgv.Item("idEstado", n).Value = 7
                dgv.Item("Estado", n).Value = "Finalizado"
                Exit For
            End If
        Next n

    End Sub

#Region "XML"
    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click

        ' Both an online unit and a directory must be set, otherwise nothing opens.
        If Trim(Unidad_OnLine) = "" Or DirectorioOnline = "" Then
            MsgBox("DEBE DE ELEGIR UN TRASMISOR", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' bSacarCMP is True only for unique test 9 and only while frmXml is shown modally. It is
        ' reset afterwards so later code sees False.
        bSacarCMP = False

        Select Case CShort(txt_idPruebaUnico.Text)
            Case 9
                bSacarCMP = True
        End Select

        Using f As New frmXml
            f.ShowDialog()
        End Using

        bSacarCMP = False

    End Sub

#End Region

    ''' <summary>
    ''' Builds the mark for row iLin from the four time boxes, where empty boxes count as zero, and
    ''' writes the parts to columns 7 to 10 and the text to column 3.
    ''' </summary>
    Public Sub Formatear_Tiempo_HMSD(ByVal iLin As Short)
        Dim sRes As String = ""
        Dim iHor As Short = 0
        Dim iMin As Short = 0
        Dim iSeg As Short = 0
        Dim iDec As Short = 0
        Dim iHor1 As Short = 0
        Dim iMin1 As Short = 0
        Dim iSeg1 As Short = 0
        Dim iDec1 As Short = 0

        If Trim(txt_Tiempo_Hor.Text) <> "" Then iHor = CShort(txt_Tiempo_Hor.Text)
        If Trim(txt_Tiempo_Min.Text) <> "" Then iMin = CShort(txt_Tiempo_Min.Text)
        If Trim(txt_Tiempo_Seg.Text) <> "" Then iSeg = CShort(txt_Tiempo_Seg.Text)
        If Trim(txt_Tiempo_Dec.Text) <> "" Then iDec = CShort(txt_Tiempo_Dec.Text)

        ' Result type 1 adds row 0's time to the typed time. Type 2 replaces the typed time with
        ' row 0's. Type 3 uses row iLin-1's time with no offset, so it needs iLin of at least 1.
        Select Case cbTipoRes.SelectedItem.indice
            Case 0 'NORMAL
            Case 1 'MANUAL
                iHor1 = CShort(dgvCLF.Item(7, 0).Value)
                iMin1 = CShort(dgvCLF.Item(8, 0).Value)
                iSeg1 = CShort(dgvCLF.Item(9, 0).Value)
                iDec1 = CShort(dgvCLF.Item(10, 0).Value)
            Case 2 'Tiempo Real
                iHor = CShort(dgvCLF.Item(7, 0).Value)
                iMin = CShort(dgvCLF.Item(8, 0).Value)
                iSeg = CShort(dgvCLF.Item(9, 0).Value)
                iDec = CShort(dgvCLF.Item(10, 0).Value)
            Case 3 'DIFERENCIA
                iHor = CShort(dgvCLF.Item(7, iLin - 1).Value)
                iMin = CShort(dgvCLF.Item(8, iLin - 1).Value)
                iSeg = CShort(dgvCLF.Item(9, iLin - 1).Value)
                iDec = CShort(dgvCLF.Item(10, iLin - 1).Value)
        End Select

        ' Grid and box fractions are in the mark's unit and are scaled to milliseconds. Example: 5
        ' tenths becomes 500 and 7 hundredths becomes 70.
        Select Case cb_idMarca.SelectedItem.indice
            Case 3 'DECIMA DE SEGUNDO
                iDec = iDec * 100
                iDec1 = iDec1 * 100
            Case 4 'CENTESIMA DE SEGUNDO
                iDec = iDec * 10
                iDec1 = iDec1 * 10
        End Select

        ' TimeSpan(days, hours, minutes, seconds, milliseconds) normalises overflow, so 75 minutes
        ' becomes 1 h 15 min before formatting.
        Dim tsTmp As New TimeSpan(0, CInt(iHor1), CInt(iMin1), CInt(iSeg1), CInt(iDec1)) 'HMSD_Tmp
        Dim tsTmp1 As New TimeSpan(0, CInt(iHor), CInt(iMin), CInt(iSeg), CInt(iDec)) 'Tiempo_HMSD
        Dim tsTmp2 As New TimeSpan(0, 0, 0, 0, 0) 'Tiempo

        tsTmp2 = tsTmp1.Add(tsTmp)

        ' Days are folded into hours, so 25 hours shows as "25h", and zero hours are omitted.
        ' Example: 1 h 2 min 3 s 500 ms with tenths gives "01h02'03.5", and without the hour it
        ' gives "02'03.5".
        If tsTmp2.Hours + tsTmp2.Days * 24 > 0 Then
            sRes = String.Format("{0:00}", CInt(tsTmp2.Days * 24 + tsTmp2.Hours)) & "h"
        End If
        sRes = sRes & String.Format("{0:00}'{1:00}", tsTmp2.Minutes, tsTmp2.Seconds)

        ' Mark 2 appends '' with no fraction. Mark 5 shows three-digit milliseconds, 4 hundredths
        ' and 3 tenths. Any other mark shows none.
        Select Case cb_idMarca.SelectedItem.indice
            Case 2
                sRes = sRes & "''"
            Case 5
                sRes = sRes & String.Format(".{0:000}", tsTmp2.Milliseconds)
            Case 4
                sRes = sRes & String.Format(".{0:00}", tsTmp2.Milliseconds / 10)
            Case 3
                sRes = sRes & String.Format(".{0:0}", tsTmp2.Milliseconds / 100)
        End Select

        ' Writes the normalised parts back so the row agrees with the displayed text. For marks
        ' without a fraction, column 10 keeps its previous value.
        dgvCLF.Item(7, iLin).Value = Trim(tsTmp2.Hours + tsTmp2.Days * 24)
        dgvCLF.Item(8, iLin).Value = Trim(tsTmp2.Minutes)
        dgvCLF.Item(9, iLin).Value = Trim(tsTmp2.Seconds)

        Select Case cb_idMarca.SelectedItem.indice
            Case 5
                dgvCLF.Item(10, iLin).Value = Trim(tsTmp2.Milliseconds)
            Case 4
                dgvCLF.Item(10, iLin).Value = Trim(tsTmp2.Milliseconds / 10)
            Case 3
                dgvCLF.Item(10, iLin).Value = Trim(tsTmp2.Milliseconds / 100)
        End Select

        dgvCLF.Item(3, iLin).Value = sRes

    End Sub

    Private Sub btnCalcular_Pilotos_Gral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcular_Pilotos_Gral.Click

        ' The general recalculation runs only after unsaved changes are resolved.
        If Comprobar_Todos_Marcados() Then
            Calcular_Clasificacion_General_Pilotos(101)

            MsgBox("FIN DEL PROCESO", MsgBoxStyle.Information, "")
        End If

    End Sub

    Private Sub btnCalcular_Marcas_Gral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcular_Marcas_Gral.Click

        If Comprobar_Todos_Marcados() Then
            Calcular_Clasificacion_General_Equipos(104)

            MsgBox("FIN DEL PROCESO", MsgBoxStyle.Information, "")
        End If

    End Sub

    ''' <summary>
    ''' Returns False when the user chooses to save first, and focus goes to btnGrabar, or when the
    ''' user backs out of discarding. Otherwise it returns True.
    ''' </summary>
    Public Function Comprobar_Todos_Marcados() As Boolean

        Comprobar_Todos_Marcados = True

        If bCambiosCLF Then
            SiNo = MsgBox("SE HA MODIFICADO / AÑADIDO ALGÚN DATO A LA CLASIFICACIÓN" & vbCr & vbCr & "¿ DESEAS GRABARLOS ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
            If SiNo = 6 Then

                MsgBox("Pulsa el botón <ACTUALIZAR CLASIFICACIÓN>", MsgBoxStyle.Information, "")

                btnGrabar.Select()

                Return False

            Else
                SiNo = MsgBox("¿ Estás seguro que NO quieres GRABAR estos datos ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                If SiNo = 7 Then
                    Return False
                End If
            End If
        End If

        ' Reached when nothing changed or the user confirmed twice that changes are not saved.
        ' Clearing the flag stops the next check from asking again.
        bCambiosCLF = False

    End Function

End Class

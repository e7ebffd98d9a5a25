''' <summary>
''' Form that turns the matches of chosen competitions into Excel chronicles and logs the progress
''' in lstLog. On load it fills cb1 with competition groups and hides Frame5. Picking a group shows
''' Frame5 and loads that group's competitions into ChkListCompe, which BtnSel can check in full.
''' btnGenerar then walks each checked competition, reads its matches from Calendario and calls
''' Generar_Excel_Cronica once per match.
''' </summary>
Public Class FrmCroCompe

    Private Sub FrmCroCompe_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()
        bActivate = False


        CargarListas(cb1)

        'Ocultamos los combos de competiciones
        Frame5.Visible = False


    End Sub

    
    Private Sub cb1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb1.SelectedIndexChanged


        ''Si se ha seleccionado grupo de competicioines
        If cb1.SelectedIndex > -1 Then
            'Mostramos los combos de competiciones
            Frame5.Visible = True

            ' The list is reloaded for the chosen group's indice on every selection change; a
            ' cleared selection (-1) leaves the frame and list as they were.
            CargarCompeticionesListaCheckedList(ChkListCompe, cb1.SelectedItem.indice)


        End If

    End Sub

    
    Private Sub BtnSel_Click(sender As System.Object, e As System.EventArgs) Handles BtnSel.Click
        For i As Short = 0 To ChkListCompe.Items.Count - 1

            ' Checking every item makes btnGenerar process all competitions of the group.
            ChkListCompe.SetItemChecked(i, True)

        Next i
    End Sub

    Private Sub btnGenerar_Click(sender As System.Object, e As System.EventArgs) Handles btnGenerar.Click

        Dim indComp As Integer

        Dim txt As String
        Dim nomc As String
        Dim cmd As ADODB.Command
        Dim rsC As ADODB.Recordset

        Cursor = Cursors.WaitCursor

        lstLog.Items.Clear()
        lstLog.Items.Add(New ELista("INICIO DEL PROCESO", 0, ""))

        ' With nothing checked, only the start and end entries are logged and the closing message
        ' still shows.
        If ChkListCompe.CheckedItems.Count > 0 Then
            Frame6.Visible = True

            For i As Short = 0 To ChkListCompe.CheckedItems.Count - 1
                indComp = ChkListCompe.CheckedItems.Item(i).indice
                ' The id is zero-padded to five digits, e.g. 42 becomes "00042".
                txt = ("INICIO de : " & String.Format("{0:00000}", indComp) & " - ") + ChkListCompe.CheckedItems.Item(i).nombre
                lstLog.Items.Add(New ELista(txt, 0, ""))

                ' La crónica en Excel de cada partido de la competición
                sql = "SELECT idCal, nbLoc, nbVis FROM Calendario WHERE idCompe = ? ORDER BY Fecha, Hora"
                cmd = New ADODB.Command
                cmd.ActiveConnection = bdMySQL
                cmd.CommandText = sql
                ' Binds indComp as a 4-byte integer to the ? placeholder, so matches come back in
                ' date and time order.
                cmd.Parameters.Append(cmd.CreateParameter("idCompe", ADODB.DataTypeEnum.adInteger, _
                                                          ADODB.ParameterDirectionEnum.adParamInput, 4, indComp))
                rsC = cmd.Execute()
                Do While Not rsC.EOF
                    nomc = Generar_Excel_Cronica(lstLog, indComp, rsC.Fields("idCal").Value, _
                                                 Trim(rsC.Fields("nbLoc").Value) & " - " & Trim(rsC.Fields("nbVis").Value))
                    ' An empty name from Generar_Excel_Cronica adds nothing to the log.
                    If nomc <> "" Then
                        lstLog.Items.Add(New ELista(nomc, 0, ""))
                    End If
                    rsC.MoveNext()
                Loop
                rsC.Close()
                rsC = Nothing

                txt = ("FIN de : " & String.Format("{0:00000}", indComp) & " - ") + ChkListCompe.CheckedItems.Item(i).nombre

                lstLog.Items.Add(New ELista(txt, 0, ""))


            Next i

        End If

        lstLog.TopIndex = lstLog.Items.Count - 1
        lstLog.Items.Add(New ELista("FIN DEL PROCESO", 0, ""))
        lstLog.Refresh()
        Cursor = Cursors.Default

        MsgBox("Proceso de generacion de ficheros excel finalizado", MsgBoxStyle.Information, "Atención")


    End Sub

End Class

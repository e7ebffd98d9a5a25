''' <summary>
''' Drives a cascading selection form: picking an entry in cb1 fills CbCompe with competitions,
''' picking a competition stores its id and name and refreshes the match list, and changing the date
''' reloads that list for the stored competition. Frames 3 to 6 start hidden and are revealed as
''' each step is reached. The generate button walks the checked matches and calls
''' Generar_Excel_Cronica for each one, writing start and end lines to lstLog around each call.
''' </summary>
Public Class FrmPartidoCro

    Dim nbCompeSel As String
    Dim idCompeSel, idCalSel As Integer


    Private Sub FrmPartidoCro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        bActivate = False
        CargarListas(cb1)
        Frame3.Visible = False
        Frame4.Visible = False
        Frame5.Visible = False
        Frame6.Visible = False

    End Sub

    Private Sub CbCompe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbCompe.SelectedIndexChanged
        If CbCompe.SelectedIndex > -1 Then
            idCompeSel = CbCompe.SelectedItem.indice
            nbCompeSel = CbCompe.SelectedItem.nombre

            Frame4.Visible = True
            ' Runs the date handler directly, so the match list reloads for the new competition
            ' with the date already shown, without the user touching the picker.
            DateTimePicker1_ValueChanged(DateTimePicker1, EventArgs.Empty)

        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Dim fecha As String
        ' Joins the zero-padded year, month and day into an eight-digit string, so month 3 becomes
        ' "03".
        fecha = String.Format("{0:0000}", DateTimePicker1.Value.Year) & String.Format("{0:00}", DateTimePicker1.Value.Month) & String.Format("{0:00}", DateTimePicker1.Value.Day)


        Frame5.Visible = True

        SeleccionarPartidoCheckedList(ChkListPar, idCompeSel, fecha)


    End Sub

    Private Sub cb1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb1.SelectedIndexChanged
        If cb1.SelectedIndex > -1 Then
            Frame3.Visible = True
            CargarCompeticionesLista(CbCompe, cb1.SelectedItem.indice)
        End If
    End Sub


    Private Sub BtnSel_Click(sender As Object, e As EventArgs) Handles BtnSel.Click

        For p As Short = 0 To ChkListPar.Items.Count - 1
            ChkListPar.SetItemChecked(p, True)
        Next
    End Sub

    Private Sub btnGenerar_Click(sender As Object, e As EventArgs) Handles btnGenerar.Click
        Me.Cursor = Cursors.WaitCursor

        If ChkListPar.CheckedItems.Count > 0 Then

            Frame6.Visible = True

            Dim s2() As String
            Dim idpar, idJor, vol As Integer
            Dim IdEncahilado, nomCro As String
            For a As Short = 0 To ChkListPar.CheckedItems.Count - 1
                Dim nomc As String = ""

                nomCro = "INICIO de : " + ChkListPar.CheckedItems(a).nombre
                lstLog.Items.Add(New ELista(nomCro, 0, ""))

                IdEncahilado = ChkListPar.CheckedItems(a).indiceALFA
                ' The key must contain at least two '#'-separated integer parts, or the indexing
                ' or CInt throws.
                s2 = Split(IdEncahilado, "#")
                idJor = CInt(s2(0))
                vol = CInt(s2(1))

                idpar = ChkListPar.CheckedItems(a).indice
                nomc = Generar_Excel_Cronica(lstLog, idCompeSel, idpar, ChkListPar.CheckedItems(a).nombre)
                ' An empty return means there is nothing extra to log for this match.
                If nomc <> "" Then
                    lstLog.Items.Add(New ELista(nomc, 0, ""))
                End If

                nomCro = "FIN de : " + ChkListPar.CheckedItems(a).nombre
                lstLog.Items.Add(New ELista(nomCro, 0, ""))
            Next

        End If

        ' Scrolls the log so its last line is visible.
        lstLog.TopIndex = lstLog.Items.Count - 1
        lstLog.Refresh()

        Me.Cursor = Cursors.Default

        ' Shown even when no match was checked.
        MsgBox("FIN DE PROCESO", MsgBoxStyle.Information, "Atención")

    End Sub

End Class

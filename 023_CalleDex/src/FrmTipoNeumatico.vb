''' <summary>
''' Sets one tyre type on the checked items of Lst1, which CargarPilotosDeBaseCarrera fills. The
''' combo offers ten types, each an ELista entry holding its index. Accept passes the chosen index
''' and each checked item's indice to ActualizarTipoNeumaticoEnClf, and BtnSel checks every item.
''' </summary>
Public Class FrmTipoNeumatico
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub FrmTipoNeumatico_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.Text = MensajesMotor(474)
        Frame1.Text = MensajesMotor(474)
        BtnAceptar.Text = MensajesMotor(9)
        BtnCancelar.Text = MensajesMotor(42)
        Dim j As Int16
        Dim sCad1 As String

        sCad1 = MensajesMotor(477)
        BtnSel.Text = MensajesMotor(477)
        CbTN.Items.Clear()

        ' Index j uses message 456 + j, so j = 3 shows text 459 and stores index 3.
        For j = 0 To 9
            CbTN.Items.Add(New ELista(MensajesMotor(456 + j), j, ""))
        Next j

        CargarPilotosDeBaseCarrera(Lst1)
        ' No type is preselected, so Accept refuses until the user picks one.
        CbTN.SelectedIndex = -1
        CbTN.Text = ""
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        If CbTN.SelectedIndex < 0 Then
            MsgBox(MensajesMotor(473), MsgBoxStyle.Critical, MensajesMotor(14))
        Else
            Dim ind As Int16
            Dim i As Int16

            ind = CbTN.SelectedItem.indice
            ' Only checked items are updated; with none checked, nothing changes but the success
            ' message still shows.
            For i = 0 To Lst1.CheckedItems.Count - 1
                ActualizarTipoNeumaticoEnClf(Lst1.CheckedItems(i).indice, ind)
            Next
            MsgBox(MensajesMotor(475), MsgBoxStyle.Information, MensajesMotor(14))
            Me.Close()
        End If
    End Sub

    Private Sub BtnSel_Click(sender As Object, e As EventArgs) Handles BtnSel.Click
        Try
            Dim i As Int16

            ' Marks every item as checked so Accept then applies the chosen type to them all.
            For i = 0 To Lst1.Items.Count - 1
                Lst1.SetItemCheckState(i, CheckState.Checked)
            Next i
        Catch stError As Exception
            MsgBox(stError.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
End Class

''' <summary>
''' Dialog that collects a position range, a numeric difference and a type, then applies them
''' through PonerMismaDifereciaDesdeUnPuestoHastaOtroPuesto. Load fills the captions from
''' MensajesMotor and sets defaults; the accept handler validates the inputs before making the
''' single call and closing the form.
''' </summary>
Public Class FrmDifAut

    Private Sub FrmDifAut_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Me.CenterToParent()

        Me.Text = MensajesMotor(492)
        Me.Label1.Text = MensajesMotor(493)
        Me.BtnAceptar.Text = MensajesMotor(9)
        Me.BtnCancelar.Text = MensajesMotor(42)
        Me.Frame2.Text = ""
        Me.Frame3.Text = MensajesMotor(496)
        Me.Label2.Text = MensajesMotor(494)
        Me.Label3.Text = MensajesMotor(495)

        ' Three entries use texts 136 to 138 and carry the values 2, 3 and 4 (i + 2).
        For i As Short = 0 To 2
            Me.CbTipoDif.Items.Add(New ELista(MensajesMotor(136 + i), i + 2, ""))
        Next i

        ' With the first entry preselected, the later SelectedIndex check fails only if the
        ' selection is cleared.
        Me.CbTipoDif.SelectedIndex = 0

        Me.Txt1.Text = "1"
        ' The range defaults to position 1 through NumeroPilotos.
        Me.Txt2.Text = Trim(NumeroPilotos)


    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click


        If Not IsNumeric(Me.Txt1.Text) Then
            MsgBox(MensajesMotor(497), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If

        If Not IsNumeric(Me.Txt2.Text) Then
            MsgBox(MensajesMotor(498), MsgBoxStyle.Critical, MensajesMotor(14))

            Exit Sub

        End If


        If Not IsNumeric(Me.TxtDif.Text) Then
            MsgBox(MensajesMotor(499), MsgBoxStyle.Critical, MensajesMotor(14))

            Exit Sub
        End If

        If Me.CbTipoDif.SelectedIndex < 0 Then
            MsgBox(MensajesMotor(500), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If


        Dim Desde As Short = Trim(Me.Txt1.Text)
        Dim Hasta As Short = Trim(Me.Txt2.Text)

        ' The value is limited to the Integer range; a decimal entry is rounded.
        Dim Dif As Integer = CInt(Math.Max(CDbl(Integer.MinValue), Math.Min(CDbl(Integer.MaxValue), CDbl(Trim(Me.TxtDif.Text)))))


        Dim Tipo As Short = Me.CbTipoDif.SelectedItem.indice

        ' The range must hold at least two positions; equal or reversed bounds reuse message 497.
        If Desde >= Hasta Then
            MsgBox(MensajesMotor(497), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If


        ' The wait cursor covers only the update call, and the form closes after it returns.
        Me.Cursor = Cursors.WaitCursor

        PonerMismaDifereciaDesdeUnPuestoHastaOtroPuesto(Desde, Hasta, Dif, Tipo)

        Me.Cursor = Cursors.Default

        Me.Close()
    End Sub
End Class

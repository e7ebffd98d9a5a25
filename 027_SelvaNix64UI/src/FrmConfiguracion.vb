Public Class FrmConfiguracion

    Private Sub FrmConfiguracion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        ' NReintentos accepts 1 to 100, so a stored value outside that range throws here.
        NReintentos.Value = NumMaxReintentos
        Frame2.Visible = False

        Cb2.Items.Clear()
        Cb2.Items.Add(New ELista("Nivel trace básico", 0, ""))
        Cb2.Items.Add(New ELista("Nivel trace extendido", 1, ""))
        ' The combo starts on the current trace level, so accepting without a change keeps it.
        Cb2.SelectedIndex = If(TraceLevel = 1, 1, 0)

    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        NumMaxReintentos = NReintentos.Value
        TraceLevel = Cb2.SelectedItem.indice
        Me.Close()

    End Sub
End Class

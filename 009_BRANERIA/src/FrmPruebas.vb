''' <summary>
''' Aviso que FrmMain muestra al elegir un campeonato de categoría 3 (de pruebas).
''' </summary>
Public Class FrmPruebas

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Me.Close()
    End Sub

End Class

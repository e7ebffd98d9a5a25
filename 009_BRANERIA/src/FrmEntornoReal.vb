''' <summary>
''' Aviso que FrmMain muestra cuando hoy (GMT) cae fuera de FechaInicio-FechaFin del campeonato elegido.
''' </summary>
Public Class FrmEntornoReal

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Me.Close()
    End Sub

End Class

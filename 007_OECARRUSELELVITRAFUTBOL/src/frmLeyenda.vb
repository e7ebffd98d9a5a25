''' <summary>
''' Leyenda de los colores de las parrillas de frmChequear (Comprobar_Resultados_Carrusel, Sacar_Partidos,
''' Ver_Competiciones_Duplicadas y frmGoles).
''' </summary>
Public Class frmLeyenda

    Private Sub btnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerrar.Click
        Me.Close()
    End Sub

End Class

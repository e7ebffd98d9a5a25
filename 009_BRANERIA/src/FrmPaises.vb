''' <summary>
''' Ayuda de frmExcel y FrmResultados: la lista de países (nbPais) con su idPaisISO y su código PaisINT.
''' </summary>
Public Class FrmPaises

    Private Sub FrmPaises_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cargar_Paises_Como_Competidor(lstPaises, Nothing, "L")
    End Sub

    Private Sub lstPaises_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPaises.SelectedIndexChanged
        If lstPaises.SelectedIndex > -1 Then
            lbPais.Text = Trim(lstPaises.SelectedItem.indice) & " - " & lstPaises.SelectedItem.indicealfa
        End If
    End Sub

End Class

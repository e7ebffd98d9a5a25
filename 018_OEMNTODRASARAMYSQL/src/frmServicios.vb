Public Class frmServicios

    Private Sub frmServicios_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
    End Sub

    ''' <summary>
    ''' frmServicios_UTIL toma su modo de iProcedencia: 31 borrar, 32 copiar, 33 alta masiva.
    ''' </summary>
    Private Sub Abrir_Utilidades(ByVal iOpcion As Short)
        Dim frmSer_UTL As frmServicios_UTIL
        iProcedencia = iOpcion
        frmSer_UTL = New frmServicios_UTIL
        frmSer_UTL.ShowDialog()
        frmSer_UTL = Nothing
    End Sub

    Private Sub btnBorrarServicios_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBorrarServicios.Click
        Abrir_Utilidades(31)
    End Sub

    Private Sub btnCopiarServicios_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopiarServicios.Click
        Abrir_Utilidades(32)
    End Sub

    Private Sub btnAltaMasiva_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAltaMasiva.Click
        Abrir_Utilidades(33)
    End Sub

End Class

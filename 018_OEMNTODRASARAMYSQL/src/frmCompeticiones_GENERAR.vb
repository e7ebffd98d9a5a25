Public Class frmCompeticiones_GENERAR

    Public Sub Cambiar_de_Deporte()
        Cargar_Competiciones_DataGrid(dgvCompe, CodigoDeporte)
    End Sub

End Class

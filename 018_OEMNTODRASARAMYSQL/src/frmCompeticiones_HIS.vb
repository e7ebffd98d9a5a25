Public Class frmCompeticiones_HIS

    Public Sub Cambiar_de_Deporte()
        Cargar_DataGrid(dgvCompe, "SELECT idCompeUnico, nbCompe FROM CompeticionesUID WHERE idDeporte = ? ORDER BY nbCompe", CodigoDeporte)
    End Sub

End Class

''' <summary>
''' Competiciones de Garbeto casadas con el proveedor (menús "Ver Competiciones Casadas" de SDAPI y
''' STATS): al elegir un deporte lista idCompe, nombre, id del proveedor y rondas casadas
''' (Garbeto_Gsm). Proveedor 101 = SDAPI, 100 = STATS.
''' </summary>
Public Class Frm_SDAPI_Garbeto

    Private Sub Frm_SDAPI_Garbeto_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        Me.Left = 0

        DG1.ColumnCount = 4
        DG1.Columns(0).HeaderText = "idCompe"
        DG1.Columns(0).Width = 70
        DG1.Columns(1).HeaderText = "Competición"
        DG1.Columns(1).Width = 250
        DG1.Columns(2).HeaderText = "idProveedor"
        DG1.Columns(2).Width = 200
        DG1.Columns(3).HeaderText = "Rondas casadas"
        DG1.Columns(3).Width = 150

        Select Case Proveedor
            Case 100
                Me.Text = "Competiciones casadas con STATS"
                Stats_CargarDeportes(Cb1)
            Case Else
                Me.Text = "Competiciones casadas con SDAPI"
                SDAPI_CargarDeportesSDAPI(Cb1)
        End Select
    End Sub

    Private Sub Cb1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cb1.SelectedIndexChanged
        If Cb1.SelectedIndex < 0 Then Exit Sub
        Select Case Proveedor
            Case 100
                CargarCompeticionesStatsCasadas(DG1, Cb1.SelectedItem.indice)
            Case Else
                CargarCompeticionesSDAPICasadas(DG1, Cb1.SelectedItem.indice)
        End Select
    End Sub

    Private Sub BtnSalir_Click(sender As System.Object, e As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

End Class

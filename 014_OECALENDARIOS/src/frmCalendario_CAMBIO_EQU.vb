''' <summary>
''' Cambia un equipo por otro (id, nombre y país de Equipos) en todos los partidos de la competición activa,
''' como local y como visitante.
''' </summary>
Public Class frmCalendario_CAMBIO_EQU

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub txtIdViejo_Leave(sender As Object, e As EventArgs) Handles txtIdViejo.Leave, txtIdNuevo.Leave
        lbNbViejo.Text = IIf(IsNumeric(txtIdViejo.Text), frmCalendario.GetNbEquipoDeporte(Val(txtIdViejo.Text)), "")
        lbNbNuevo.Text = IIf(IsNumeric(txtIdNuevo.Text), frmCalendario.GetNbEquipoDeporte(Val(txtIdNuevo.Text)), "")
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim tbNuevo As DataTable
        Dim iCambios As Integer

        If Not IsNumeric(txtIdViejo.Text) Or Not IsNumeric(txtIdNuevo.Text) Then
            MsgBox("LOS id DE LOS EQUIPOS HAN DE SER NUMÉRICOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Try
            tbNuevo = Leer_Tabla("SELECT nbEquipo, IFNULL(Pais,'') AS Pais FROM Equipos WHERE idEquipo = ?", CInt(txtIdNuevo.Text))
            If tbNuevo.Rows.Count = 0 Then
                MsgBox("NO EXISTE EL EQUIPO " & txtIdNuevo.Text, MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            iCambios = Ejecutar_Sql("UPDATE Calendario SET idLoc = ?, nbLoc = ?, PaisLoc = ? WHERE idCompe = ? AND idLoc = ?",
                                    CInt(txtIdNuevo.Text), Trim(tbNuevo.Rows(0)("nbEquipo")), Trim(tbNuevo.Rows(0)("Pais")), iCompe_ACTIVA, CInt(txtIdViejo.Text))
            iCambios += Ejecutar_Sql("UPDATE Calendario SET idVis = ?, nbVis = ?, PaisVis = ? WHERE idCompe = ? AND idVis = ?",
                                    CInt(txtIdNuevo.Text), Trim(tbNuevo.Rows(0)("nbEquipo")), Trim(tbNuevo.Rows(0)("Pais")), iCompe_ACTIVA, CInt(txtIdViejo.Text))
        Catch ex As Exception
            MsgBox("ERROR AL CAMBIAR EL EQUIPO" & vbCr & ex.Message, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        MsgBox("PARTIDOS CAMBIADOS: " & iCambios, MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

End Class

''' <summary>
''' Duplica el calendario de la competición activa en otra competición del mismo deporte que aún no
''' tenga partidos (iTipoCambio 23). Los partidos nuevos quedan sin comenzar y sin resultado.
''' </summary>
Public Class frmCalendario_COPIAR

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmCalendario_COPIAR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbDestino.Items.Clear()
        Try
            For Each row As DataRow In Leer_Tabla("SELECT idCompe, nbCompe FROM Competiciones WHERE idDeporte = ? AND idCompe <> ? ORDER BY nbCompe", CodigoDeporte, iCompe_ACTIVA).Rows
                cbDestino.Items.Add(New addLista(Trim(row("nbCompe")) & " (" & row("idCompe") & ")", row("idCompe"), 0))
            Next
        Catch ex As Exception
            MsgBox("Err: " & ex.Message)
        End Try
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim idDestino As Integer
        Dim iCopiados As Integer

        If cbDestino.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR LA COMPETICIÓN DESTINO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        idDestino = cbDestino.SelectedItem.indice
        Try
            If Leer_Tabla("SELECT idCal FROM Calendario WHERE idCompe = ?", idDestino).Rows.Count > 0 Then
                MsgBox("LA COMPETICIÓN DESTINO YA TIENE CALENDARIO", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            iCopiados = Ejecutar_Sql("INSERT INTO Calendario (idCal, idCompe, CodFase, Jornada, Grupo, Orden, Fecha, Hora, FechaNBA, FechaUTC, idLoc, idVis, nbLoc, nbVis, PaisLoc, PaisVis, idEstadio, idEstado)" &
                                     " SELECT idCal, ?, CodFase, Jornada, Grupo, Orden, Fecha, Hora, FechaNBA, FechaUTC, idLoc, idVis, nbLoc, nbVis, PaisLoc, PaisVis, idEstadio, 0" &
                                     " FROM Calendario WHERE idCompe = ?", idDestino, iCompe_ACTIVA)
        Catch ex As Exception
            MsgBox("ERROR AL DUPLICAR EL CALENDARIO" & vbCr & ex.Message, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        MsgBox("PARTIDOS DUPLICADOS: " & iCopiados, MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

End Class

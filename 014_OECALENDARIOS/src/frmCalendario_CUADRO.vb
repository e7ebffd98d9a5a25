''' <summary>
''' Cuadro de eliminatorias de la competición activa (hijo MDI): fases (CodFase 1 final, 2 semifinales,
''' 3 cuartos ...) y comprobación del cuadro.
''' </summary>
Public Class frmCalendario_CUADRO

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Inicializar_Carga_Formulario()
        lstErrores.Items.Clear()
        Try
            dgvCuadro.DataSource = Leer_Tabla("SELECT CodFase, Orden, idLoc, nbLoc, idVis, nbVis, ResLoc, ResVis, idEstado" &
                                              " FROM Calendario WHERE idCompe = ? AND CodFase > 0 ORDER BY CodFase DESC, Orden", iCompe_ACTIVA)
        Catch ex As Exception
            MsgBox("Cuadro, Err: " & ex.Message)
        End Try
    End Sub

    '****************************************************************************************************************
    'COMPROBAR CUADRO: la fase CodFase f ha de tener 2^(f-1) partidos y un jugador no puede estar dos veces en una fase.
    'Devuelve el número de errores; bMensaje los enseña además en un mensaje.
    '****************************************************************************************************************
    Public Function Comprobar_Cuadro_Tenis(ByVal bMensaje As Boolean) As Integer
        Dim tbFases As DataTable
        Dim tbJug As DataTable
        Dim iFase As Integer
        Dim iEsperados As Integer

        Inicializar_Carga_Formulario()
        Try
            tbFases = Leer_Tabla("SELECT CodFase, COUNT(*) AS NPartidos FROM Calendario WHERE idCompe = ? AND CodFase > 0 GROUP BY CodFase ORDER BY CodFase DESC", iCompe_ACTIVA)
            tbJug = Leer_Tabla("SELECT CodFase, idJugador, COUNT(*) AS Veces FROM (" &
                               "SELECT CodFase, idLoc AS idJugador FROM Calendario WHERE idCompe = ? AND CodFase > 0 AND idLoc > 0" &
                               " UNION ALL SELECT CodFase, idVis FROM Calendario WHERE idCompe = ? AND CodFase > 0 AND idVis > 0) J" &
                               " GROUP BY CodFase, idJugador HAVING COUNT(*) > 1", iCompe_ACTIVA, iCompe_ACTIVA)
        Catch ex As Exception
            MsgBox("Comprobar cuadro, Err: " & ex.Message)
            Return -1
        End Try

        For Each row As DataRow In tbFases.Rows
            iFase = row("CodFase")
            If iFase <= 10 Then
                iEsperados = 2 ^ (iFase - 1)
                If row("NPartidos") <> iEsperados Then
                    lstErrores.Items.Add(Trim(Array_Titulos_Fases(iFase)) & " (" & iFase & "): " & row("NPartidos") & " partidos de " & iEsperados)
                End If
            End If
        Next
        For Each row As DataRow In tbJug.Rows
            lstErrores.Items.Add("Fase " & row("CodFase") & ": el jugador " & row("idJugador") & " está " & row("Veces") & " veces")
        Next

        If bMensaje Then
            If lstErrores.Items.Count = 0 Then
                MsgBox("CUADRO CORRECTO", MsgBoxStyle.Information, "")
            Else
                MsgBox("EL CUADRO TIENE " & lstErrores.Items.Count & " ERRORES", MsgBoxStyle.Exclamation, "")
            End If
        End If
        Return lstErrores.Items.Count
    End Function

End Class

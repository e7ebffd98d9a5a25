''' <summary>
''' Búsqueda de partidos de la competición activa por nombre de equipo (hijo MDI).
''' </summary>
Public Class frmCalendario_BUSCAR

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Inicializar_Carga_Formulario()
        txtBuscar.Text = ""
        Buscar_Partidos()
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Buscar_Partidos()
    End Sub

    'Partidos en los que el texto aparece en el local o en el visitante (vacío: todos)
    Public Sub Buscar_Partidos()
        Dim sTexto As String = "%" & Trim(txtBuscar.Text) & "%"
        Try
            dgvBuscar.DataSource = Leer_Tabla("SELECT CodFase, Grupo, Jornada, nbLoc, nbVis, Fecha, Hora, ResLoc, ResVis, Orden, idEstado, idCal" &
                                              " FROM Calendario WHERE idCompe = ? AND (nbLoc LIKE ? OR nbVis LIKE ?)" &
                                              " ORDER BY Fecha, Hora, Jornada", iCompe_ACTIVA, sTexto, sTexto)
        Catch ex As Exception
            MsgBox("Buscar partidos, Err: " & ex.Message)
        End Try
    End Sub

End Class

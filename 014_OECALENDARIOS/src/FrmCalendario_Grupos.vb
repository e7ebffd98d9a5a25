''' <summary>
''' Cambia el nombre de un grupo en todos los partidos de la competición activa.
''' </summary>
Public Class FrmCalendario_Grupos

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmCalendario_Grupos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cargar_Combo_Calendario(cbGrupo, "Grupo", "")
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim iCambios As Integer
        If cbGrupo.SelectedIndex < 0 Or Trim(txtNuevo.Text) = "" Then
            MsgBox("ELIJA EL GRUPO Y ESCRIBA SU NUEVO NOMBRE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Try
            iCambios = Ejecutar_Sql("UPDATE Calendario SET Grupo = ? WHERE idCompe = ? AND Grupo = ?", Trim(txtNuevo.Text), iCompe_ACTIVA, cbGrupo.SelectedItem.indice)
        Catch ex As Exception
            MsgBox("ERROR AL CAMBIAR EL GRUPO" & vbCr & ex.Message, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        If frmCal_CALEND IsNot Nothing Then frmCal_CALEND.Inicializar_Carga_Formulario()
        MsgBox("PARTIDOS CAMBIADOS: " & iCambios, MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

End Class

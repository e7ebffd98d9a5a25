''' <summary>
''' Seguimiento de los partidos de tenis del día (hijo MDI de frmCarrusel_TENIS, botón btnSeguimiento):
''' en juego, sin comenzar y finalizados, por Sacar_Resultados_Tenis; el temporizador los recarga.
''' </summary>
Public Class frmCarrusel_TENIS_SEG

    Private Sub frmCarrusel_SEG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
    End Sub

    Public Sub Comenzar_Seguimiento()
        Sacar_Resultados_Tenis(dgvDTO, dgvSC, dgvFIN, TimerSeguimiento)
    End Sub

    Private Sub TimerSeguimiento_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSeguimiento.Tick
        Comenzar_Seguimiento()
    End Sub

End Class

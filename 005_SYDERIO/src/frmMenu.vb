Option Strict Off
Option Explicit On

''' <summary>
''' Menú de arranque: abre la BBDD, fija la unidad del servidor y la fecha de hoy, y abre cada pantalla.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sParam As String

        ' Línea de comandos del menú de programas: SERVIDOR=..&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99
        iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
        For Each sParam In Split(Command(), "&")
            Select Case UCase(Trim(Split(sParam, "=")(0)))
                Case "MODOTRABAJO" : iModoTrabajo = Val(Mid(sParam, InStr(sParam, "=") + 1))
                Case "IDUSER" : Nid_Usuario = Mid(sParam, InStr(sParam, "=") + 1)
                Case "NIVELUSER" : Nivel_Usuario = Val(Mid(sParam, InStr(sParam, "=") + 1))
            End Select
        Next

        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()
        Unidad_Servidor = Sacar_Unidad_Servidor("c:")
        sFechaHoy = Format(Now, "yyyyMMdd")

        Abrir_BBDD_MySQL()
        Cargar_Array_Fases()
        CrearDirectorios()
        If Not bdMySQL Is Nothing Then CargarIdiomas()
    End Sub

    Private Sub frmMenu_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Cerrar_BBDD_MySQL()
    End Sub

    Private Sub btnNoticias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoticias.Click
        iProcedencia = FORMATO_CONSULTA_NOTICIAS
        Dim fConsulta As New frmConsulta
        fConsulta.ShowDialog()
    End Sub

    Private Sub btnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlta.Click
        iProcedencia = PROCEDENCIA_ALTA
        Dim fNoticia As New frmNoticias
        fNoticia.ShowDialog()
    End Sub

    Private Sub btnOnmobile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnmobile.Click
        iProcedencia = FORMATO_CONSULTA_ONMOBILE
        Dim fConsulta As New frmConsulta
        fConsulta.ShowDialog()
    End Sub

    Private Sub btnClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClientes.Click
        Dim fClientes As New FrmClientes
        fClientes.ShowDialog()
    End Sub

    Private Sub btnCronica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCronica.Click
        Dim fCronica As New FrmCronica
        fCronica.ShowDialog()
    End Sub

    Private Sub btnCroCompe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCroCompe.Click
        Dim fCroCompe As New FrmCroCompe
        fCroCompe.ShowDialog()
    End Sub

    Private Sub btnPartidoCro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartidoCro.Click
        Dim fPartidoCro As New FrmPartidoCro
        fPartidoCro.ShowDialog()
    End Sub

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

End Class

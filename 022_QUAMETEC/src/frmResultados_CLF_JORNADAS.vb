Imports System.Data.Odbc

''' <summary>
''' "Mostrar clasificación de todas las Jornadas" de frmResultados_CLF: la clasificación de la prueba
''' activa (txt_idPruebaUnico de frmCLF) en cada jornada de la competición activa. Escrito a partir de su
''' llamada (frmResultados_CLF.Controles.vb btnTodasJOR).
''' </summary>
Public Class frmResultados_CLF_JORNADAS
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgv As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                    .RowHeadersVisible = False}

    Public Sub New()
        Me.Text = "CLASIFICACIÓN DE TODAS LAS JORNADAS"
        Me.ClientSize = New Size(700, 500)
        Me.Controls.Add(dgv)
    End Sub

    Private Sub frmResultados_CLF_JORNADAS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        Dim sSql As String
        sSql = "SELECT CLF.Jornada, CLF.Puesto, JUG.nbJugador, EQU.nbEquipo, CLF.Puntos, CLF.Tiempo_hor, CLF.Tiempo_min, CLF.Tiempo_seg, CLF.Tiempo_dec"
        sSql &= " FROM ClasificacionPruebas CLF"
        sSql &= " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = CLF.idJugador"
        sSql &= " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = CLF.idEquipo"
        sSql &= " WHERE CLF.idCompe = ? AND CLF.idPruebaUnico = ?"
        sSql &= " ORDER BY CLF.Jornada, CLF.Puesto"
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("idCompe", iCompe_ACTIVA)
            da.SelectCommand.Parameters.AddWithValue("idPruebaUnico", Val(frmCLF.txt_idPruebaUnico.Text))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        dgv.DataSource = dt
    End Sub

End Class

''' <summary>
''' Launcher form for stats downloads. Each download button stores a numeric code in TipoDescarga
''' and then opens FrmStatsDescarga modally inside a Using block, which disposes the dialog when it
''' closes. One button instead asks for confirmation and runs a full results load for the current
''' season.
''' </summary>
Public Class FrmStats

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' TipoDescarga is assigned before the dialog is created, so the code is already set
        ' whenever FrmStatsDescarga reads it.
        TipoDescarga = 1000

        Using Frm As New FrmStatsDescarga
            Frm.ShowDialog()
        End Using

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TipoDescarga = 1001

        Using Frm As New FrmStatsDescarga
            Frm.ShowDialog()
        End Using

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'ojo el 1002 no existe
        TipoDescarga = 1003

        Using Frm As New FrmStatsDescarga
            Frm.ShowDialog()
        End Using

    End Sub


    Private Sub FrmStats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' Answering No exits before any loading starts.
        If MsgBox("Este proceso SOLO debe hacerse en una competición VACIA. Si la competición tiene pruebas y resultados no continues y carga por deportes. El proceso es Larga y tardar varias horas ¿Quieres continuar?", MsgBoxStyle.YesNo) = vbNo Then
            Exit Sub
        End If


        Me.Cursor = Cursors.WaitCursor
        ' This runs synchronously on the UI thread, so the form stays unresponsive until the whole
        ' load returns.
        Stats_CargarTodosLosResultados(idTemporada)
        Me.Cursor = Cursors.Default

        MsgBox("Fin de proceso Carga")


    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        TipoDescarga = 1005

        Using Frm As New FrmStatsDescarga
            Frm.ShowDialog()
        End Using

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' This button uses 1004 and Button5 uses 1005, so the code order does not follow the
        ' button numbering.
        TipoDescarga = 1004

        Using Frm As New FrmStatsDescarga
            Frm.ShowDialog()
        End Using

    End Sub
End Class

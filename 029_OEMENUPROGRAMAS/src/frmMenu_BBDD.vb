''' <summary>
''' Menu form whose handlers either reset the array_dlls array to empty or open the frmFTP form as a
''' modal dialog.
''' </summary>
Public Class frmMenu_BBDD

    Private Sub frmMenu_BBDD_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub

    Private Sub btn_01_Click(sender As Object, e As EventArgs) Handles btn_01.Click
        ' Assigns a new zero-length array instead of Nothing, so later reads see Length 0 rather
        ' than a null reference.
        array_dlls = New String() {}
    End Sub

    Private Sub btn_02_Click(sender As Object, e As EventArgs) Handles btn_02.Click
        ' Same empty-array reset as btn_01.
        array_dlls = New String() {}

    End Sub

    Private Sub btn_03_Click(sender As Object, e As EventArgs) Handles btn_03.Click
        ' Using disposes the dialog after ShowDialog returns, because a form shown modally is only
        ' hidden, not disposed, when closed.
        Using Formulario As New frmFTP
            Formulario.ShowDialog()
        End Using

    End Sub

    Private Sub btn_04_Click(sender As Object, e As EventArgs) Handles btn_04.Click

    End Sub

    Private Sub btn_05_Click(sender As Object, e As EventArgs) Handles btn_05.Click
    End Sub

    Private Sub btn_06_Click(sender As Object, e As EventArgs) Handles btn_06.Click
    End Sub

    Private Sub btn_07_Click(sender As Object, e As EventArgs) Handles btn_07.Click

    End Sub

    Private Sub btn_08_Click(sender As Object, e As EventArgs) Handles btn_08.Click
    End Sub

    Private Sub btn_09_Click(sender As Object, e As EventArgs) Handles btn_09.Click
    End Sub

End Class

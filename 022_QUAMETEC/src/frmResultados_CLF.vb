' Each attempt to close this form is cancelled whenever Comprobar_Todos_Marcados returns False,
' keeping the form open.
Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

	Private Sub frmResultados_CLF_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		If Comprobar_Todos_Marcados() = False Then
			e.Cancel = True
		End If
	End Sub

End Class

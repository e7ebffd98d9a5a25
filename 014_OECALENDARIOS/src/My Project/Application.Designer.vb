Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_CALENDARIOS.frmCalendario
        End Sub
    End Class
End Namespace

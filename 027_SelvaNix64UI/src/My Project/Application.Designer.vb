Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SelvaNix_64_UI.FrmMain
        End Sub
    End Class
End Namespace

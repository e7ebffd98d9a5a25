Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SYTENEX.FrmMain
        End Sub
    End Class
End Namespace

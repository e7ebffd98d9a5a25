Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QUAMETEC.frmMenu
        End Sub
    End Class
End Namespace

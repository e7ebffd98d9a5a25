Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CalleDex.FrmMenu
        End Sub

    End Class

End Namespace

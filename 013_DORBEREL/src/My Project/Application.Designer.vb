Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DORBEREL.frmMenu
        End Sub

    End Class

End Namespace

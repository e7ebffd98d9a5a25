Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SolteMex.FrmMenu
        End Sub

    End Class

End Namespace

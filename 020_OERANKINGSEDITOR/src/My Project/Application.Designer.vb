Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_RANKINGS_EDITOR.frmEditor
        End Sub

    End Class

End Namespace

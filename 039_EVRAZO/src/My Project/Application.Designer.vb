Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.EVRAZO.frmPlanificar
        End Sub

    End Class

End Namespace

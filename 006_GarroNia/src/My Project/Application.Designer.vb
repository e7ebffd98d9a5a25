Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GarroNia.FrmMenuPrincipal
        End Sub

    End Class

End Namespace

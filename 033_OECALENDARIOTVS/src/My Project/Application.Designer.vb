Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_CALENDARIO_TVS.FrmPlanificar
        End Sub
    End Class
End Namespace

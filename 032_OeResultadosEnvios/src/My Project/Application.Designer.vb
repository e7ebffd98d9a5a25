Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Oe_Resultados_Envios.FrmMain
        End Sub

    End Class

End Namespace

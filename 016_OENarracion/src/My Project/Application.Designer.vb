Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_Narracion.FrmNarracion
        End Sub

    End Class

End Namespace

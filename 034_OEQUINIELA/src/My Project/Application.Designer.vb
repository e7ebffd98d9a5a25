Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_QUINIELA.frmQuiniela
        End Sub

    End Class

End Namespace

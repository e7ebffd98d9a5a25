Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_HISTORICO_MOTOR.Formulario_Inicio(Command())
        End Sub

    End Class

End Namespace

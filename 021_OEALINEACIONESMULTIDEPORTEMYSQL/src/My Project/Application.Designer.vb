Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_ALINEACIONES_MULTIDEPORTE_MYSQL.frmMenu
        End Sub

    End Class

End Namespace

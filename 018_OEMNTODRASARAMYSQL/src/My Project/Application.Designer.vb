Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_MNTO_DRASARA_MYSQL.frmMenu
        End Sub
    End Class
End Namespace

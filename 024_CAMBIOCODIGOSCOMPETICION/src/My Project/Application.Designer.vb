Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CAMBIO_CODIGOS_COMPETICION.frmCambio_MYSQL_Lista
        End Sub
    End Class
End Namespace

Namespace My
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_CARRUSEL_OTROS_DEPORTES_MYSQL.frmCarrusel
        End Sub
    End Class
End Namespace

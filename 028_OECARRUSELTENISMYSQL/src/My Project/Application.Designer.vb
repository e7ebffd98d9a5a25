Namespace My
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OE_CARRUSEL_TENIS_MYSQL.frmCarrusel_TENIS
        End Sub
    End Class
End Namespace

Partial Class frmCalendario
    Inherits System.Windows.Forms.Form

End Class

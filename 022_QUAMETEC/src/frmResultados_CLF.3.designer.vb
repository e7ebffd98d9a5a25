Partial Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

End Class

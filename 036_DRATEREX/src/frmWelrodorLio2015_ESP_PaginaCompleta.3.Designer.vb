Partial Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

End Class

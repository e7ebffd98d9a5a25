''' <summary>
''' Sub-menú declarado en variables_globales (frmMEN_TRANS) que ningún botón de frmMenu abre: solo el
''' tipo, como su declaración lo pide.
''' </summary>
Public Class frmMenu_TRANS
    Inherits System.Windows.Forms.Form
End Class

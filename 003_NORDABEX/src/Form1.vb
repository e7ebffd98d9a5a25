''' <summary>
''' Formulario que sólo guarda el icono del modo VPN: frmMenu lo toma (Form1.Icon) cuando OPCION=2.
''' </summary>
Public Class Form1
    Inherits Form
End Class

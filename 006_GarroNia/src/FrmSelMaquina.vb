''' <summary>
''' Elección de la máquina de trabajo al arrancar (sólo nivel 99, FrmMenuPrincipal_Paint):
''' local (este PC) o servidor. Es el diálogo de modo común (Comunes/FrmModo), que deja la
''' elección en iModoTrabajo.
''' </summary>
Class FrmSelMaquina
    Inherits FrmModo
End Class

Partial Module Modulos_sql_Conceptos

    ''' <summary>
    ''' La forma que llaman frmEspeciales y frmExcluir: bLimpiar vacía el combo antes de cargarlo
    ''' (la carga ya lo vacía siempre; los que llaman pasan True).
    ''' </summary>
    Public Sub Cargar_Conceptos_Combo(ByVal bLimpiar As Boolean, ByVal controlCombo As ComboBox, ByVal idTipo As Integer,
                                      ByVal sOrden As String, ByVal sAddLista As String, ByVal iAddLista As String)
        Cargar_Conceptos_Combo(controlCombo, idTipo, sOrden, sAddLista, iAddLista)
    End Sub

End Module

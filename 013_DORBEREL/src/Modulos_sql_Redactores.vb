' Loads employee entries from Documentadores whose idTipoDoc is 2, 3 or 4, ordered by nbDoc, into
' a toolbar combo.
Imports System.Windows.Forms
Imports ADODB

Module Modulos_sql_Redactores
    Public Sub Cargar_Redactores_Combo(ByVal cb As ToolStripComboBox, ByVal bTodos As Boolean, ByVal nbTodos As String, ByVal idTodos As Int16)
        Dim rsRed As New Recordset

        sql = "SELECT * FROM Documentadores"
        sql = sql & " WHERE Empleado = 1"
        sql = sql & "  AND idTipoDoc IN(" & Trim(CStr(2)) & "," & Trim(CStr(3)) & "," & Trim(CStr(4)) & ")"
        sql = sql & " ORDER BY nbDoc"

        rsRed = New Recordset
        rsRed.Open(sql, bdMySQL)

        cb.Items.Clear()
        ' When bTodos is set, a caller-named entry with caller-given id comes first.
        If bTodos Then
            cb.Items.Add(New addLista(nbTodos, idTodos, 0))
        End If
        While rsRed.EOF = False
            cb.Items.Add(New addLista(rsRed.Fields("nbDoc").Value, rsRed.Fields("idDoc").Value, 0))
            rsRed.MoveNext()
        End While

        rsRed.Close()
        rsRed = Nothing
    End Sub
End Module

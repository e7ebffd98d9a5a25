Module Modulos_sql_Equipos

    ''' <summary>
    ''' Equipos del deporte iDep por nombre (nombre, idEquipo). Como Cargar_Jugadores_Combo: sWhere se
    ''' añade tal cual (empieza por AND) y bTodos no añade elemento.
    ''' </summary>
    Public Sub Cargar_Equipos_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Short, ByVal sWhere As String, ByVal bTodos As Boolean)
        Dim rsEquipos As New ADODB.Recordset

        sql = "SELECT idEquipo, nbEquipo FROM Equipos"
        sql += " WHERE idDeporte = " & Trim$(CStr(iDep))
        If Trim(sWhere) <> "" Then sql += " " & sWhere
        sql += " ORDER BY nbEquipo"

        rsEquipos.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        Do While Not rsEquipos.EOF
            controlCombo.Items.Add(New addLista(Trim$(rsEquipos.Fields("nbEquipo").Value), rsEquipos.Fields("idEquipo").Value, 0))
            rsEquipos.MoveNext()
        Loop
        rsEquipos.Close()
        rsEquipos = Nothing
    End Sub

End Module

Module Modulos_sql_Compe

    ''' <summary>
    ''' Competiciones del deporte iDep (todas si iDep &lt;= 0) con sWhere añadido tal cual (empieza por AND).
    ''' Cada elemento lleva idCompe en indice y la división en indice2 (la Modalidad de los históricos);
    ''' bTodas añade antes "[TODAS]" con -99, que los botones de frmCarga recorren entero.
    ''' </summary>
    Public Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Integer, ByVal iEstado As Short, ByVal iTipoEqu As Short, ByVal sWhere As String, ByVal bTodas As Boolean)
        Dim rsCompe As New ADODB.Recordset

        sql = "SELECT idCompe, nbCompe, Division FROM Competiciones"
        sql = sql & " WHERE idCompe > 0"
        If iDep > 0 Then sql = sql & " AND idDeporte = " & Trim(iDep)
        If iEstado <> -1 Then sql = sql & " AND idEstado = " & Trim(iEstado)
        If iTipoEqu <> -1 Then sql = sql & " AND idTipoEquipo = " & Trim(iTipoEqu)
        If Trim(sWhere) <> "" Then sql = sql & " " & sWhere
        sql = sql & " ORDER BY Division DESC, nbCompe"

        rsCompe.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        If bTodas Then controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        Do While Not rsCompe.EOF
            controlCombo.Items.Add(New addLista(Trim(rsCompe.Fields("nbCompe").Value), rsCompe.Fields("idCompe").Value, rsCompe.Fields("Division").Value))
            rsCompe.MoveNext()
        Loop
        rsCompe.Close()
        rsCompe = Nothing
    End Sub

End Module

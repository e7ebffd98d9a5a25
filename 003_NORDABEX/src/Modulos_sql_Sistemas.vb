Module Modulos_sql_Sistemas
    Public Sub Cargar_Sistemas_Combo(ByVal controlCombo As System.Windows.Forms.ComboBox)
        Dim rsSistemas As ADODB.Recordset

        sql = "SELECT * FROM SistemasJuego"
        sql = sql & " ORDER BY nbSistema"

        rsSistemas = New ADODB.Recordset
        rsSistemas.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        controlCombo.Text = ""

        Do While rsSistemas.EOF = False
            ' Each item carries nbSistema as its text, idSistema as its number and idSistemaElvitra
            ' as its code.
            controlCombo.Items.Add(New addListaIntChar(rsSistemas.Fields("nbSistema").Value, rsSistemas.Fields("idSistema").Value, rsSistemas.Fields("idSistemaElvitra").Value))
            rsSistemas.MoveNext()
        Loop

        rsSistemas.Close()

    End Sub
End Module

' Fills combo boxes through ADODB on bdMySQL. Cargar_Tablas_Combo builds a generic SELECT from the
' table and column names it receives, while Cargar_Localidades lists distinct localities and
' passes the province as a command parameter.
Imports ADODB
Imports System.Windows.Forms

Module Modulos_sql_Tablas

    Sub Cargar_Tablas_Combo(ByVal controlCombo As System.Windows.Forms.ComboBox, _
                        ByVal sTabla As String, _
                        ByVal sNombre As String, _
                        ByVal sCodigo As String, _
                        ByVal sCodigo2 As String, _
                        ByVal idDep As Short, _
                        ByVal sWhere As String, _
                        ByVal bCodigo2Char As Boolean)


        controlCombo.Items.Clear()

        ' Table, column and sWhere values go into the text as given, so they must be valid SQL.
        ' For example, sTabla "T", sCodigo "C", sNombre "N", idDep 3 and an empty sWhere give
        ' "SELECT * FROM T WHERE C IS NOT NULL AND idDeporte IN (0,3) ORDER BY N".
        Variables_Comunes.sql = "SELECT * FROM " & sTabla
        Variables_Comunes.sql = Variables_Comunes.sql & " WHERE " & sCodigo & " IS NOT NULL"
        ' An idDep of -1 skips the sport filter; any other value also keeps the rows whose
        ' idDeporte is 0.
        If idDep <> -1 Then Variables_Comunes.sql = Variables_Comunes.sql & " AND idDeporte IN (0," & Trim(CStr(idDep)) & ")"
        If Trim(sWhere) <> "" Then Variables_Comunes.sql = Variables_Comunes.sql & " AND " & Trim(sWhere)
        Variables_Comunes.sql = Variables_Comunes.sql & " ORDER BY " & sNombre

        Dim rs As Recordset
        rs = New Recordset

        rs.Open(Variables_Comunes.sql, bdMySQL)

        controlCombo.Items.Clear()
        Do While Not rs.EOF
            ' When bCodigo2Char is False, sCodigo2 must hold text that CInt can convert after
            ' trimming; when it is True, the value stays a string.
            If bCodigo2Char = False Then
                controlCombo.Items.Add(New addLista(Trim(rs.Fields(sNombre).Value), CInt(rs.Fields(sCodigo).Value), CInt(Trim(rs.Fields(sCodigo2).Value))))
            Else
                controlCombo.Items.Add(New addListaIntChar(Trim(rs.Fields(sNombre).Value), CInt(rs.Fields(sCodigo).Value), Trim(rs.Fields(sCodigo2).Value)))
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing

    End Sub

    Sub Cargar_Localidades(ByVal cb As ComboBox, ByVal nbPro As String)
        Variables_Comunes.sql = "SELECT DISTINCT Localidad"
        Variables_Comunes.sql = Variables_Comunes.sql & " FROM Agencia_Colaboradores"
        ' The placeholder and the parameter appended below use the same test, so both are added or
        ' neither is.
        If Trim(nbPro) <> "" Then Variables_Comunes.sql = Variables_Comunes.sql & " WHERE Provincia = ?"
        Variables_Comunes.sql = Variables_Comunes.sql & " ORDER BY 1"

        Dim rs As Recordset
        rs = New Recordset

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = Variables_Comunes.sql
        If Trim(nbPro) <> "" Then cmd.Parameters.Append(cmd.CreateParameter("Provincia", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Trim(nbPro)), Trim(nbPro)))

        rs.Open(cmd)

        cb.Items.Clear()
        Do While Not rs.EOF
            ' Only the text carries data here; both the id and the code are 0.
            cb.Items.Add(New addListaIntChar(Trim(rs.Fields("Localidad").Value), 0, 0))
            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
    End Sub

End Module

''' <summary>
''' Reads transmitter machines from the Maquinas table on bdMySQL into combo boxes and supplies the
''' server drive letter. Both loaders run the same query and store each machine as an addListaChar
''' that pairs its upper-cased name with DiscoDat.
''' </summary>
Module Modulos_sql_Servidores
    Public Sub Sacar_Maquinas_Transmisor_ComboBox_ToolStrip(ByVal controlCombo As ToolStripComboBox)
        'añade a un toolstripcombobox la lista de máquinas tranmisor
        Dim rs As ADODB.Recordset
        Dim sNom As String

        sql = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        sql = sql + " WHERE Servidor <> -1"
        sql = sql + "   AND Transmisor = 1"
        sql = sql + " ORDER BY nbMaquina"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' Items and text are cleared first, so repeated calls do not pile up entries.
        controlCombo.Items.Clear()
        controlCombo.Text = ""

        Do While Not rs.EOF
            sNom = UCase(rs.Fields("nbMaquina").Value)
            ' The entry for the current machine, compared against Maquina without regard to case,
            ' is framed with dots, so PC1 becomes ..... PC1 .....
            If sNom = UCase(Maquina) Then
                sNom = "..... " & sNom & " ....."
            End If

            controlCombo.Items.Add(New addListaChar(sNom, rs.Fields("DiscoDat").Value))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub
    Public Sub Sacar_Maquinas_Transmisor_ComboBox(ByVal controlCombo As ComboBox)
        'añade a un combo la lista de máquinas tranmisor
        Dim rs As ADODB.Recordset

        sql = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        sql = sql + " WHERE Servidor <> -1"
        sql = sql + "   AND Transmisor = 1"
        sql = sql + " ORDER BY nbMaquina"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        controlCombo.Items.Clear()
        controlCombo.Text = ""

        Do While Not rs.EOF
            controlCombo.Items.Add(New addListaChar(UCase(rs.Fields("nbMaquina").Value), rs.Fields("DiscoDat").Value))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub
    ''' <summary>
    ''' Returns the fixed drive c: without any lookup.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor() As String
        Dim sUni As String

        sUni = "c:"

        Sacar_Unidad_Servidor = sUni
    End Function
End Module

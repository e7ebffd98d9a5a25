Imports ADODB
Module Modulos_sql_Clientes

    '###############################################################################################################
    '   CARGAR COMBO DE CLIENTES (MASTER O DE ENVIOS)
    ''##############################################################################################################
    Sub Cargar_Clientes_Combo(cbCli As ToolStripComboBox, idTipoCli As Int16, idCliMaster As Integer, bTodos As Boolean)

        Dim rs As New Recordset
        Dim nEstado As Int16

        Select Case idTipoCli
            Case TIPO_CLIENTE_MASTER
                sql = "SELECT idClienteMaster, nbClienteMaster, 0 FROM ClientesMaster"
                sql = sql & " ORDER BY nbClienteMaster"

            Case TIPO_CLIENTE_ENVIOS
                sql = "SELECT idCliente, nbCliente, idTipoEnvio FROM Clientes"
                ' An idCliMaster of zero or less leaves the shipping clients unfiltered.
                If idCliMaster > 0 Then
                    sql = sql & " WHERE idClienteMaster = " & Trim(idCliMaster)
                End If
                sql = sql & " ORDER BY nbCliente"

        End Select

        rs.Open(sql, bdMySQL)

        cbCli.Items.Clear()

        If bTodos Then
            cbCli.Items.Add(New addLista("[TODOS]", -1, 0))
        End If

        Do While (rs.EOF = False)

            nEstado = 0
            ' The third column is a constant 0 for master clients and idTipoEnvio for shipping
            ' clients, and a NULL there is kept as 0.
            If Not IsDBNull(rs.Fields(2).Value) Then
                nEstado = rs.Fields(2).Value
            End If

            cbCli.Items.Add(New addLista(Trim(rs.Fields(1).Value), rs.Fields(0).Value, nEstado))

            rs.MoveNext()
        Loop


        rs.Close()

    End Sub
End Module

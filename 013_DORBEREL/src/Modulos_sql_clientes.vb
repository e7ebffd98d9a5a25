' Loads clients from Agencia_Clientes into either a read-only DataGridView, through the shared
' ODBC adapter, or a ComboBox, through an ADODB recordset on Variables_Comunes.bdMySQL. Both
' loaders write their query into the shared Variables_Comunes.sql. They keep only rows with
' idClient above zero, append the caller's extra condition and sort by nbCliente.
Imports System.Data.Odbc
Module Modulos_sql_clientes

    Public Sub Cargar_Clientes_Datagrid(ByVal dgv As DataGridView, ByVal sWhere As String)

        Dim regCli As New DataSet

        Variables_Comunes.sql = "SELECT nbCliente"
        Variables_Comunes.sql = Variables_Comunes.sql & ", idCliente"
        Variables_Comunes.sql = Variables_Comunes.sql & ", email"
        Variables_Comunes.sql = Variables_Comunes.sql & ", HoraCierre"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto1_Nombre"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto1_Telefono"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto1_email"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto2_Nombre"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto2_Telefono"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto2_email"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto3_Nombre"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto3_Telefono"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Contacto3_email"
        Variables_Comunes.sql = Variables_Comunes.sql & ", FormaPago"
        Variables_Comunes.sql = Variables_Comunes.sql & ", PrecioFijo"
        Variables_Comunes.sql = Variables_Comunes.sql & ", RazonSocial"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Direccion"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Localidad"
        Variables_Comunes.sql = Variables_Comunes.sql & ", CIF"
        Variables_Comunes.sql = Variables_Comunes.sql & ", IVA"
        Variables_Comunes.sql = Variables_Comunes.sql & ", idEstado"
        Variables_Comunes.sql = Variables_Comunes.sql & " FROM Agencia_Clientes CLI"
        Variables_Comunes.sql = Variables_Comunes.sql & " WHERE idCliente > 0"
        ' Trim makes a blank-only filter count as empty. Any other text is appended as is, so it
        ' must begin with a connector such as AND.
        If Trim(sWhere) <> "" Then
            Variables_Comunes.sql = Variables_Comunes.sql & " " & sWhere
        End If
        Variables_Comunes.sql = Variables_Comunes.sql & " ORDER BY nbCliente"

        Variables_Comunes.odbcAdapter = New OdbcDataAdapter(Variables_Comunes.sql, odbcMySQL)
        Try
            ' If filling fails, the error text is shown and the column setup is skipped.
            Variables_Comunes.odbcAdapter.Fill(regCli)
            dgv.DataSource = regCli.Tables(0).DefaultView

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' These lookups depend on the names in the SELECT list; a missing column would fail here,
        ' outside the Try.
        dgv.Columns("idCliente").Width = 50
        dgv.Columns("nbCliente").Width = 240

        dgv.Columns("idCliente").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCliente").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.ClearSelection()
    End Sub

    Public Sub Cargar_Clientes_Combo(ByVal cbCli As ComboBox, ByVal bTodos As Boolean, ByVal sWhere As String)
        Dim rsCC As New ADODB.Recordset

        Variables_Comunes.sql = "SELECT idCliente, nbCliente FROM Agencia_Clientes"
        Variables_Comunes.sql = Variables_Comunes.sql & " WHERE idCliente > 0"
        If Trim(sWhere) <> "" Then
            Variables_Comunes.sql = Variables_Comunes.sql & " " & sWhere
        End If
        Variables_Comunes.sql = Variables_Comunes.sql & " ORDER BY nbCliente"
        ' This opens with ADODB's default cursor and lock settings, and no Try surrounds it, so
        ' query errors reach the caller.
        rsCC.Open(Variables_Comunes.sql, Variables_Comunes.bdMySQL)
        cbCli.Items.Clear()
        If bTodos Then
            cbCli.Items.Add(New addLista("[TODOS]", -1, 0))
        End If
        Do While rsCC.EOF = False
            ' Fields are read by position, so index 0 is idCliente and index 1 is nbCliente,
            ' following the SELECT order. The name is trimmed before display.
            cbCli.Items.Add(New addLista(Trim(rsCC.Fields(1).Value), rsCC.Fields(0).Value, 0))
            rsCC.MoveNext()
        Loop
        rsCC.Close()
    End Sub

End Module

' Lists collaborators from Agencia_Colaboradores in two ways. One binds the full rows to a
' read-only DataGridView through the shared ODBC adapter. The other fills a ComboBox with name and
' id pairs read from an ADODB recordset on Variables_Comunes.bdMySQL. Both build their text in the
' shared Variables_Comunes.sql, keep only rows with idColaborador above zero, add the caller's
' filter and sort by the composed name.
Imports System.Data.Odbc
Module Modulos_sql_Colaboradores

    Public Sub Cargar_Colaboradores_Datagrid(ByVal dgv As DataGridView, ByVal sWhere As String)
        Dim regPro As DataSet = New DataSet
        ' MySQL CONCAT returns NULL when any part is NULL. A collaborator lacking either surname
        ' or the first name therefore gets a NULL nbColaborador, which sorts ahead of the others.
        Variables_Comunes.sql = "SELECT  CONCAT(Apellido1 ,' ', Apellido2 ,', ', Nombre) as nbColaborador"
        Variables_Comunes.sql = Variables_Comunes.sql & ", idColaborador"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Nombre"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Apellido1"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Apellido2"
        Variables_Comunes.sql = Variables_Comunes.sql & ", NIF"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Cuenta"
        Variables_Comunes.sql = Variables_Comunes.sql & ", IBAN"
        Variables_Comunes.sql = Variables_Comunes.sql & ", BIC_SWIFT"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Direccion"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Localidad"
        Variables_Comunes.sql = Variables_Comunes.sql & ", CP       "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Provincia"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Telefono1 "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Telefono2 "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Telefono3 "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Movil     "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Observaciones"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Coordinador  "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Tipo         "
        Variables_Comunes.sql = Variables_Comunes.sql & ", idPago      "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Historico    "
        Variables_Comunes.sql = Variables_Comunes.sql & ", usrAlta      "
        Variables_Comunes.sql = Variables_Comunes.sql & ", usrModif     "
        Variables_Comunes.sql = Variables_Comunes.sql & ", NoPagar      "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Fijo         "
        Variables_Comunes.sql = Variables_Comunes.sql & ", PorIRPF      "
        Variables_Comunes.sql = Variables_Comunes.sql & ", idProvincia  "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Zona         "
        Variables_Comunes.sql = Variables_Comunes.sql & ", Firma        "
        Variables_Comunes.sql = Variables_Comunes.sql & ", email        "
        Variables_Comunes.sql = Variables_Comunes.sql & " FROM Agencia_Colaboradores"
        Variables_Comunes.sql = Variables_Comunes.sql & " WHERE idColaborador > 0"
        ' sWhere is pasted verbatim after the fixed condition, so it must start with a connector
        ' such as AND. Only an exactly empty string is skipped; a blank-only string is still
        ' appended.
        If sWhere <> "" Then
            Variables_Comunes.sql = Variables_Comunes.sql & " " & sWhere
        End If

        ' MySQL accepts the alias here, so the order is first surname, second surname, then first
        ' name.
        Variables_Comunes.sql = Variables_Comunes.sql & " ORDER BY nbColaborador"

        Variables_Comunes.odbcAdapter = New OdbcDataAdapter(Variables_Comunes.sql, odbcMySQL)
        Try
            ' On failure the message is shown and all grid setup below is skipped, so the grid
            ' keeps its earlier DataSource.
            Variables_Comunes.odbcAdapter.Fill(regPro)
            dgv.DataSource = regPro.Tables(0).DefaultView

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' These names must match the SELECT aliases above; renaming a selected column means
        ' changing these lines too.
        dgv.Columns("idColaborador").Width = 50
        dgv.Columns("nbColaborador").Width = 240

        dgv.Columns("idColaborador").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idColaborador").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Binding can leave a cell highlighted, so this clears it and no row looks chosen.
        dgv.ClearSelection()
    End Sub
    Public Sub Cargar_Colaboradores_Combo(ByVal cb As ComboBox, ByVal sWhere As String)


        Variables_Comunes.sql = "SELECT  CONCAT(Apellido1 ,' ', Apellido2 ,', ', Nombre) as nbColaborador"
        Variables_Comunes.sql = Variables_Comunes.sql & ", idColaborador"
        Variables_Comunes.sql = Variables_Comunes.sql & " FROM Agencia_Colaboradores"
        Variables_Comunes.sql = Variables_Comunes.sql & " WHERE idColaborador > 0"
        If sWhere <> "" Then
            Variables_Comunes.sql = Variables_Comunes.sql & " " & sWhere
        End If
        Variables_Comunes.sql = Variables_Comunes.sql & " ORDER BY nbColaborador"

        Dim rsCol As New ADODB.Recordset
        ' This is not inside a Try, so a failing query raises to the caller before the combo is
        ' cleared, leaving its old items.
        rsCol.Open(Variables_Comunes.sql, Variables_Comunes.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        cb.Items.Clear()
        Do While rsCol.EOF = False
            ' Each item gets the composed name, the id and a constant 0. Fields are read by name,
            ' so SELECT order does not matter here.
            cb.Items.Add(New addLista(rsCol.Fields("nbColaborador").Value, rsCol.Fields("idColaborador").Value, 0))
            rsCol.MoveNext()
        Loop
        rsCol.Close()

        rsCol = Nothing

    End Sub
End Module

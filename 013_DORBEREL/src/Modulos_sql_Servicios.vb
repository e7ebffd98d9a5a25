' Builds and fills the grids and combo boxes of the services screen from the agency's MySQL
' tables. Grid layouts are either a fixed set of columns named "c0", "c1" and so on with
' hard-coded headers, or columns taken from a query or recordset. Data comes in through the shared
' module variable sql, either through an ODBC adapter bound to the grid or through ADODB
' recordsets read row by row. The combo loaders chain client, sport, competition and product
' filters, where -1 means "no filter". The same -1 is the value of the leading "all" item they
' add.
Option Strict Off
Option Explicit On

Imports ADODB
Module Modulos_sql_Servicios

    ''' <summary>
    ''' Lays out a 51-column read-only grid for service type 21, 22 or 24; only these three values
    ''' create columns, so callers must pass one of them. Column 0 becomes a checkbox column and is
    ''' hidden in all three cases, leaving text columns from index 1 on.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_Servicios(ByVal dataGrid As System.Windows.Forms.DataGridView, ByVal iTipoServicio As Short)
        Dim iColumna As Short
        Dim campos(50) As System.Windows.Forms.DataGridViewColumn
        Dim c1 As Short

        ' Old columns are removed by their "c" + index names, which matches the names this file
        ' gives them. ColumnCount is read once when the loop starts, so a grid with 3 columns
        ' removes "c0", "c1" and "c2".
        If dataGrid.ColumnCount > 0 Then
            For c1 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(CStr(c1)))
            Next c1
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        ' UBound(campos) is 50, so indexes 0 to 50 give 51 columns, all named "c0" to "c50" and 70
        ' pixels wide before the per-type widths below.
        For iColumna = 0 To UBound(campos)
            Select Case iTipoServicio
                Case 21, 22
                    Select Case iColumna
                        Case 0
                            campos(iColumna) = New DataGridViewCheckBoxColumn()
                        Case Else
                            campos(iColumna) = New DataGridViewTextBoxColumn()
                    End Select
                Case 24
                    Select Case iColumna
                        Case 0
                            campos(iColumna) = New DataGridViewCheckBoxColumn()
                        Case Else
                            campos(iColumna) = New DataGridViewTextBoxColumn()
                    End Select


            End Select



            campos(iColumna).Name = "c" & Trim(CStr(iColumna))
            campos(iColumna).Width = 70
        Next iColumna
        dataGrid.Columns.AddRange(campos)


        ' Only the first few columns get headers: five for type 24 and three for types 21 and 22.
        ' The rest keep an empty header.
        Select Case iTipoServicio
            Case 24
                dataGrid.Columns(0).HeaderText = ""
                dataGrid.Columns(1).HeaderText = "Siglas"
                dataGrid.Columns(2).HeaderText = "Descripción"
                dataGrid.Columns(3).HeaderText = "ID"
                dataGrid.Columns(4).HeaderText = "Tipo"
            Case 21, 22
                dataGrid.Columns(0).HeaderText = ""
                dataGrid.Columns(1).HeaderText = "Cliente"
                dataGrid.Columns(2).HeaderText = "id"
        End Select

        Select Case iTipoServicio
            Case 24
                dataGrid.Columns(0).Width = 40
                dataGrid.Columns(1).Width = 40
                dataGrid.Columns(2).Width = 250
                dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Case 21, 22
                dataGrid.Columns(0).Width = 40
                dataGrid.Columns(1).Width = 200
        End Select

        Select Case iTipoServicio
            Case 24
                dataGrid.Columns(0).Visible = False
            Case 21
                dataGrid.Columns(0).Visible = False
            Case 22
                dataGrid.Columns(0).Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Sets up a fixed 52-column grid for the service list with headers on the first eight columns.
    ''' Unlike the other layouts, it leaves the grid editable.
    ''' </summary>
    Public Sub Sacar_Servicios_Cabeceras(ByVal dataGrid As System.Windows.Forms.DataGridView)
        Dim c1 As Short
        Dim iUltCampo As Integer

        iUltCampo = 50


        If dataGrid.ColumnCount > 0 Then
            For c1 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(CStr(c1)))
            Next c1
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False

        ' Runs from 0 to iUltCampo + 1, that is 0 to 51, so 52 columns "c0" to "c51" are created.
        ' Each column's header text starts out as its own name.
        For c1 = 0 To iUltCampo + 1
            dataGrid.Columns.Add("c" & Trim(CStr(c1)), "c" & Trim(CStr(c1)))
            dataGrid.Columns(c1).Width = 200
        Next c1
        dataGrid.Columns(0).HeaderText = "idCliente"
        dataGrid.Columns(1).HeaderText = "Cliente"
        dataGrid.Columns(2).HeaderText = "Deporte"
        dataGrid.Columns(3).HeaderText = "idCompe"
        dataGrid.Columns(4).HeaderText = "Competición"
        dataGrid.Columns(5).HeaderText = "Producto"
        dataGrid.Columns(6).HeaderText = "Equipo"
        dataGrid.Columns(7).HeaderText = "Tabla Xml"
        dataGrid.Columns(0).Width = 80
        dataGrid.Columns(3).Width = 80
        dataGrid.Columns(5).Width = 80
        dataGrid.Columns(6).Width = 80
        dataGrid.Columns(7).Width = 80
    End Sub
    ''' <summary>
    ''' Runs the service query and binds the result to the grid through a DataView. sWhere is
    ''' appended after the query's own WHERE clause, so it must be empty or start with AND, for
    ''' example "AND SER.idCliente = 5".
    ''' </summary>
    Public Sub Cargar_Servicios_DataGrid(ByVal dgv As System.Windows.Forms.DataGridView, ByVal sWhere As String)

        Dim c_col As Short
        Dim oData As New DataSet

        sql = Formar_Query_Servicios()
        sql = sql & " " & sWhere

        sql = sql & " ORDER BY nbCliente, COM.idDeporte, nbCompe, SER.SiglasProducto"


        ' Uses the shared sql, odbcAdapter and odbcMySQL variables, so this call overwrites
        ' whatever text another loader left in sql.
        odbcAdapter = New Odbc.OdbcDataAdapter(sql, odbcMySQL)

        ' If the query fails, the message is shown and the sub returns before any formatting. The
        ' column lookups by name below would otherwise fail on a grid with no such columns.
        Try
            odbcAdapter.Fill(oData)
            dgv.DataSource = oData.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' Every column from index 2 on is centred. The four name and team columns are then set
        ' back to left alignment by the aliases defined in Formar_Query_Servicios.
        For c_col = 2 To dgv.ColumnCount - 1
            dgv.Columns(c_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next c_col
        dgv.Columns("nbCliente").Width = 150
        dgv.Columns("nbCompe").Width = 150
        dgv.Columns("nbProducto").Width = 150
        dgv.Columns("nbCliente").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("nbCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("nbProducto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("Equipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Returns the base SELECT for the service grid, ending in a WHERE clause so callers can append
    ''' more AND conditions and an ORDER BY. The column aliases here are the names
    ''' Cargar_Servicios_DataGrid looks up.
    ''' </summary>
    Public Function Formar_Query_Servicios() As String
        Dim strSQL As String

        strSQL = "SELECT IFNULL(CLI.nbCliente,'') as nbCliente"
        strSQL = strSQL & ", IFNULL(COM.nbCompe,'')  as nbCompe"
        strSQL = strSQL & ", IFNULL(PRO.nbProducto,'') as nbProducto"
        strSQL = strSQL & ", SER.siglasProducto      "
        strSQL = strSQL & ", IFNULL(DEP.abrConcepto,'')  as Deporte"

        ' A team id of 0 shows as "-". A non-zero id shows the joined team name, or NULL if no
        ' team matches.
        strSQL = strSQL & ", CASE SER.idEquipo "
        strSQL = strSQL & "    WHEN 0 THEN '-'"
        strSQL = strSQL & "    ELSE   EQU.nbEquipo"
        strSQL = strSQL & "  END as Equipo"

        ' The flags chkLoc and chkVis become "SI" for 1 and "NO" for 0. Any other value, including
        ' NULL, gives an empty string.
        strSQL = strSQL & ", CASE SER.chkLoc "
        strSQL = strSQL & "    WHEN 0 THEN 'NO'"
        strSQL = strSQL & "    WHEN 1 THEN 'SI'"
        strSQL = strSQL & "    ELSE   ''"
        strSQL = strSQL & "  END as chkLoc"

        strSQL = strSQL & ", CASE SER.chkVis "
        strSQL = strSQL & "    WHEN 0 THEN 'NO'"
        strSQL = strSQL & "    WHEN 1 THEN 'SI'"
        strSQL = strSQL & "    ELSE   ''"
        strSQL = strSQL & "  END as chkVis"

        ' A price of 0 shows as an empty cell instead of 0, so zero and missing prices look the
        ' same in the grid.
        strSQL = strSQL & ", CASE SER.Precio "
        strSQL = strSQL & "    WHEN 0 THEN ''"
        strSQL = strSQL & "    ELSE   Precio"
        strSQL = strSQL & "  END as Precio"

        strSQL = strSQL & ", CASE SER.PrecioTel "
        strSQL = strSQL & "    WHEN 0 THEN ''"
        strSQL = strSQL & "    ELSE   PrecioTel"
        strSQL = strSQL & "  END as PrecioTel"

        strSQL = strSQL & ", idServicio"
        strSQL = strSQL & ", SER.idCliente "
        strSQL = strSQL & ", SER.idCompe   "
        strSQL = strSQL & ", SER.idProducto as idProducto"
        strSQL = strSQL & ", SER.idEquipo"
        strSQL = strSQL & ", IFNULL(COM.idDeporte,0) as idDeporte"
        strSQL = strSQL & ", IFNULL(COM.Temporada,0) as Temporada"

        strSQL = strSQL & ", PRO.idTipoProducto"
        strSQL = strSQL & ", IFNULL(COM.idCompeUnico,0) as idCompeUnico"

        strSQL = strSQL & " FROM Agencia_Servicios SER"

        strSQL = strSQL & " LEFT OUTER JOIN Agencia_Clientes CLI      ON SER.idCliente  = CLI.idCliente"
        strSQL = strSQL & " LEFT OUTER JOIN Agencia_Productos PRO     ON SER.idProducto  = PRO.idProducto"
        strSQL = strSQL & " LEFT OUTER JOIN Competiciones     COM     ON SER.idCompe  = COM.idCompe"
        ' The Conceptos join only accepts rows with idTipo = 4. A concept with a matching id but
        ' another type leaves Deporte empty.
        strSQL = strSQL & " LEFT OUTER JOIN Conceptos         DEP     ON DEP.idConcepto = COM.idDeporte"
        strSQL = strSQL & "                                          AND DEP.idTipo     = 4"
        strSQL = strSQL & " LEFT OUTER JOIN Equipos EQU           ON SER.idEquipo  = EQU.idEquipo"
        strSQL = strSQL & "                                      AND SER.idEquipo > 0"

        strSQL = strSQL & "  WHERE idServicio > 0"
        ' The condition on COM.idEstado drops any service with no matching competition, because a
        ' NULL idEstado fails the comparison. In practice the competition join acts as an inner
        ' join.
        strSQL = strSQL & "    AND COM.idEstado = 0"

        Formar_Query_Servicios = strSQL

    End Function


    ''' <summary>
    ''' Fills the sport combo with the distinct sports of the client's services, or of all services
    ''' when iCli is -1. Each sport's text is looked up in Array_Deportes by its id.
    ''' </summary>
    Public Sub Cargar_Servicios_Deportes_Combo(ByVal cbDep As System.Windows.Forms.ComboBox, ByVal iCli As Integer)
        Dim rsConcepto As Recordset

        rsConcepto = New Recordset
        sql = "SELECT DISTINCT COM.idDeporte "
        sql = sql & " FROM Agencia_Servicios SER"

        sql = sql & " LEFT OUTER JOIN Competiciones COM     ON SER.idCompe  = COM.idCompe"

        sql = sql & " WHERE idServicio > 0 "

        If iCli <> -1 Then
            sql = sql & " AND idCliente = " & Trim(CStr(iCli))
        End If

        rsConcepto.Open(sql, bdMySQL)

        cbDep.Items.Clear()
        cbDep.Items.Add(New addLista(" [TODOS]", -1, 0))


        Do While Not rsConcepto.EOF
            ' The LEFT JOIN yields a NULL idDeporte for services with no competition. Those rows
            ' are skipped so CInt and the array index never see NULL.
            If Not IsDBNull(rsConcepto.Fields("idDeporte").Value) Then
                cbDep.Items.Add(New addLista(Trim(Array_Deportes(CInt(rsConcepto.Fields("idDeporte").Value)).sDes), CInt(rsConcepto.Fields("idDeporte").Value), 0))
            End If
            rsConcepto.MoveNext()
        Loop
        cbDep.SelectedIndex = 0
        rsConcepto.Close()
    End Sub
    ''' <summary>
    ''' Fills the competition combo for the given client and sport filters. When no sport is chosen,
    ''' the list is grouped by sport, with a separator line before each group.
    ''' </summary>
    Public Sub Cargar_Servicios_Competiciones_Combo(ByVal cbCom As System.Windows.Forms.ComboBox, ByVal iCli As Integer, ByVal iDep As Integer)
        Dim rsServicios As Recordset
        Dim iDepAux As Short

        rsServicios = New Recordset

        sql = "SELECT DISTINCT SER.idCompe as idCompe"
        sql = sql & ", nbCompe"
        sql = sql & ", idDeporte "
        sql = sql & " FROM Competiciones COM, Agencia_Servicios SER"

        sql = sql & " WHERE idServicio > 0 "
        sql = sql & "   AND COM.idCompe = SER.idCompe"

        If iDep <> -1 Then
            sql = sql & " AND COM.idDeporte = " & Trim(CStr(iDep))
        End If

        If iCli <> -1 Then
            sql = sql & " AND idCliente = " & Trim(CStr(iCli))
        End If
        ' With a sport filter the list is ordered by name (column 2). Without one it is ordered by
        ' idDeporte (column 3) and then by name, which the separator logic below relies on.
        If iDep <> -1 Then
            sql = sql & " ORDER BY 2 "
        Else
            sql = sql & " ORDER BY  3, 2 "
        End If


        rsServicios.Open(sql, bdMySQL)

        cbCom.Items.Clear()
        cbCom.Items.Add(New addLista(" [TODAS]", -1, 0))
        ' iDepAux holds the previous row's sport. It starts at 0 with no filter, so the first
        ' sport gets a separator. With a filter it starts at that sport, so no separator appears.
        If iDep = -1 Then
            iDepAux = 0
        Else
            iDepAux = CShort(iDep)
        End If
        Do While Not rsServicios.EOF
            If iDepAux <> rsServicios.Fields("idDeporte").Value Then
                ' Separator items carry -10 + idDeporte as their value, so sport 3 gives -7. This
                ' tells them apart from real competition ids.
                cbCom.Items.Add(New addLista("-------- " & Array_Deportes(CInt(rsServicios.Fields("idDeporte").Value)).sDes & " ----------", CInt(-10 + rsServicios.Fields("idDeporte").Value), 0))
            End If
            If Trim(CStr(rsServicios.Fields("nbCompe").Value)) <> "" Then
                cbCom.Items.Add(New addLista(Trim(CStr(rsServicios.Fields("nbCompe").Value)), CInt(rsServicios.Fields("idCompe").Value), 0))
            End If
            ' iDepAux is updated even when the name is blank and the item is skipped. This keeps a
            ' separator from repeating within the same sport.
            iDepAux = CShort(rsServicios.Fields("idDeporte").Value)
            rsServicios.MoveNext()
        Loop
        cbCom.SelectedIndex = 0
        rsServicios.Close()
        rsServicios = Nothing
    End Sub
    ''' <summary>
    ''' Fills the product combo with the distinct products of services matching the client, sport
    ''' and competition filters, each skipped when -1. Each item shows "SIGLAS-name" and carries
    ''' idProducto as its value.
    ''' </summary>
    Public Sub Cargar_Servicios_Productos_Combo(ByVal cb As System.Windows.Forms.ComboBox, ByVal iCli As Integer, ByVal iDep As Integer, ByVal iCom As Integer)
        Dim rs As Recordset


        rs = New Recordset

        sql = "SELECT DISTINCT SER.idProducto as idProducto"
        sql = sql & ", SER.siglasProducto as SiglasProducto"
        sql = sql & ", IFNULL(PRO.nbProducto,'') as nbProducto"
        sql = sql & " FROM Agencia_Servicios SER"
        sql = sql & " LEFT OUTER JOIN Agencia_Productos PRO         ON PRO.idProducto  = SER.idProducto"
        sql = sql & " LEFT OUTER JOIN Competiciones COM     ON COM.idCompe     = SER.idCompe"
        sql = sql & " WHERE idServicio > 0 "

        If iCli <> -1 Then
            sql = sql & " AND idCliente = " & Trim(CStr(iCli))
        End If
        If iDep <> -1 Then
            sql = sql & " AND COM.idDeporte = " & Trim(CStr(iDep))
        End If
        If iCom <> -1 Then
            sql = sql & " AND COM.idCompe = " & Trim(CStr(iCom))
        End If

        rs.Open(sql, bdMySQL)

        cb.Items.Clear()
        cb.Items.Add(New addLista(" [TODOS]", -1, 0))

        Do While Not rs.EOF
            ' With no product match, nbProducto is an empty string, so the item reads like "XYZ-".
            cb.Items.Add(New addLista(Trim(CStr(rs.Fields("SiglasProducto").Value)) & "-" & Trim(CStr(rs.Fields("nbProducto").Value)), CInt(Trim(CStr(rs.Fields("idProducto").Value))), 0))
            rs.MoveNext()
        Loop
        cb.SelectedIndex = 0
        rs.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds the grid with one 200-pixel column per field of the given recordset, named and
    ''' headed by the field name. The recordset must already be open for its Fields to be read.
    ''' </summary>
    Public Sub Sacar_Servicios_Utilidades_Cabeceras(ByVal dataGrid As System.Windows.Forms.DataGridView, ByVal rs As Recordset)
        Dim c1 As Short
        Dim iUltCampo As Integer

        iUltCampo = 50


        ' RemoveAt(0) is repeated ColumnCount times, so every column is removed whatever its name.
        ' This matters because the columns here are named after fields, not "c" + index.
        If dataGrid.ColumnCount > 0 Then
            For c1 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.RemoveAt(0)
            Next c1
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        For c1 = 0 To rs.Fields.Count - 1
            dataGrid.Columns.Add(rs.Fields(c1).Name, rs.Fields(c1).Name)
            dataGrid.Columns(c1).Width = 200
            dataGrid.Columns(c1).HeaderText = rs.Fields(c1).Name
        Next c1

    End Sub

    ''' <summary>
    ''' Lays out the price grid and then adds one row per distinct product, price and phone-price
    ''' combination for the client. Values are written by column position 0 to 3, which must match
    ''' the headers set in Sacar_Servicios_Cabeceras_Precios.
    ''' </summary>
    Public Sub Sacar_Servicios_de_Cliente(ByVal dgv As System.Windows.Forms.DataGridView, ByVal iCli As Integer, ByVal sWhere As String)
        Dim rsServicio As Recordset

        rsServicio = New Recordset

        Sacar_Servicios_Cabeceras_Precios(dgv)

        sql = "SELECT DISTINCT IFNULL(nbProducto,'???') as nbProducto "
        sql = sql & ", Precio"
        sql = sql & ", PrecioTel"
        sql = sql & ", SER.siglasProducto"
        sql = sql & " FROM Agencia_Servicios SER"
        ' Products are joined on their initials rather than their id. A service whose initials
        ' have no product shows "???" as its name.
        sql = sql & " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.siglasProducto = SER.siglasProducto"

        sql = sql & " WHERE idCliente = " & Trim(CStr(iCli))


        rsServicio.Open(sql, bdMySQL)

        Do While Not rsServicio.EOF
            ' Each new row is the last one, so RowCount - 1 addresses it. This holds because
            ' AllowUserToAddRows is off and no blank new-row line trails the grid.
            dgv.Rows.Add()
            dgv.Item(0, dgv.RowCount - 1).Value = Trim(CStr(rsServicio.Fields("nbProducto").Value))
            dgv.Item(1, dgv.RowCount - 1).Value = Trim(CStr(rsServicio.Fields("Precio").Value))
            dgv.Item(2, dgv.RowCount - 1).Value = Trim(CStr(rsServicio.Fields("PrecioTel").Value))
            dgv.Item(3, dgv.RowCount - 1).Value = Trim(CStr(rsServicio.Fields("siglasProducto").Value))

            rsServicio.MoveNext()
        Loop
        dgv.ClearSelection()

    End Sub
    ''' <summary>
    ''' Creates the same 52 "c" columns as Sacar_Servicios_Cabeceras, headed for product, two
    ''' prices, initials and service id. The grid as a whole stays editable.
    ''' </summary>
    Public Sub Sacar_Servicios_Cabeceras_Precios(ByVal dataGrid As System.Windows.Forms.DataGridView)
        Dim c1 As Short
        Dim iUltCampo As Integer

        iUltCampo = 50


        If dataGrid.ColumnCount > 0 Then
            For c1 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(CStr(c1)))
            Next c1
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False

        For c1 = 0 To iUltCampo + 1
            dataGrid.Columns.Add("c" & Trim(CStr(c1)), "c" & Trim(CStr(c1)))
            dataGrid.Columns(c1).Width = 200
        Next c1
        dataGrid.Columns(0).HeaderText = "Producto"
        dataGrid.Columns(1).HeaderText = "Redactado"
        dataGrid.Columns(2).HeaderText = "Teléfono"
        dataGrid.Columns(3).HeaderText = "Siglas"

        dataGrid.Columns(4).HeaderText = "idServicio"

        dataGrid.Columns(0).Width = 150
        dataGrid.Columns(1).Width = 100
        dataGrid.Columns(2).Width = 100


        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Only the product and initials columns are locked, so the two price columns (1 and 2)
        ' stay editable in the grid.
        dataGrid.Columns(0).ReadOnly = True
        dataGrid.Columns(3).ReadOnly = True

    End Sub
End Module
